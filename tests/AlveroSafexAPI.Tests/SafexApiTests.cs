using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using Alvero.Messaging.Compression;
using Alvero.Safex.API;
using Xunit;

public class MessageTests
{
    private static byte[] Written(IMessage message)
    {
        var ms = new MemoryStream();
        message.Write(new BinaryWriter(ms));
        return ms.ToArray();
    }

    [Fact]
    public void ClientIsReadBackFromWhatItWrites()
    {
        Helper.Exchange = OrionExchange.YieldX;
        var client = new Client
        {
            ClientSequenceNumber = 12, MemberCode = "MEMB", IsForeignClient = true, ClientCode = "C0001",
            ClientName = "Jane Doe", EmailAddress = "jane@example.com", DateOfBirth = new DateTime(1980, 5, 17),
            MultiplicationFactor = 3, IsStaffAccount = true
        };
        var ms = new MemoryStream();
        var bw = new BinaryWriter(ms);
        ((IMessage)client).Write(bw);
        // A YieldX record goes on with the settlement block, which Write leaves to the exchange.
        foreach (int width in new[] { 9, 9, 19, 19, 9, 9, 3, 11, 3 })
            Helper.WriteString(bw, "S" + width, width);
        bw.Write(true); bw.Write(false); bw.Write((byte)0);
        Helper.WriteString(bw, "BDA1", 11);
        bw.Write(true); bw.Write(false);

        IMessage back = new Client();
        ms.Position = 0;
        back.Read(new BinaryReader(ms));
        var c = (Client)back;
        Assert.Equal(ms.Length, ms.Position);
        Assert.Equal(12, c.ClientSequenceNumber);
        Assert.Equal("MEMB", c.MemberCode);
        Assert.True(c.IsForeignClient);
        Assert.Equal("C0001", c.ClientCode);
        Assert.Equal("Jane Doe", c.ClientName);
        Assert.Equal("jane@example.com", c.EmailAddress);
        Assert.Equal(new DateTime(1980, 5, 17), c.DateOfBirth);
        Assert.Equal(3, c.MultiplicationFactor);
        Assert.True(c.IsStaffAccount);
        Assert.Equal("S9", c.StrateCode);
        Assert.Equal("BDA1", c.BDAAccountNumber);
        Assert.True(c.IsProfessionalClient);
        Assert.Equal(SafexMessageNumber.CreateClient, c.MessageNumber);
    }

    [Fact]
    public void CancelOrderWritesSymbolFlagAndSideAndReadsNothing()
    {
        var cancel = new CancelOrder { SafexSymbol = "FHQ20 ALSI", BuySell = 'B' };
        byte[] bytes = Written(cancel);
        Assert.Equal(20 + 2 + 1, bytes.Length);
        var br = new BinaryReader(new MemoryStream(bytes));
        Assert.Equal("FHQ20 ALSI", Helper.ReadString(br, 20));
        Assert.Equal(0, br.ReadInt16());
        Assert.Equal('B', br.ReadChar());

        var ms = new MemoryStream(bytes);
        IMessage back = new CancelOrder();
        back.Read(new BinaryReader(ms));
        Assert.Equal(0, ms.Position);
        Assert.Equal(SafexMessageNumber.CancelOrder, back.MessageNumber);
    }

    [Fact]
    public void LogOutHasNoBody()
    {
        Assert.Empty(Written(new LogOut()));
        Assert.Equal(SafexMessageNumber.LogOut, new LogOut().MessageNumber);
    }

    [Fact]
    public void StringFieldsKeepTheirWidth()
    {
        var ms = new MemoryStream();
        var bw = new BinaryWriter(ms);
        Helper.WriteString(bw, "AB", 6);
        Helper.WriteString(bw, "", 4);
        Assert.Equal(10, ms.Length);
        Assert.Throws<Exception>(() => Helper.WriteString(bw, "TOOLONG", 6));
        var br = new BinaryReader(new MemoryStream(ms.ToArray()));
        Assert.Equal("AB", Helper.ReadString(br, 6));
        Assert.Equal("", Helper.ReadString(br, 4));
    }
}

public class SymbolTests
{
    [Fact]
    public void ExchangeSymbolsGiveDisplaySymbolsAndTypes()
    {
        // March 2026 ALSI future: F, month H, year character for 26, day 20, then the group.
        string future = Helper.GetSafexSymbol(new DateTime(2026, 3, 20), "ALSI");
        Assert.Equal("FHQ20 ALSI", future);

        var instruments = new Instruments { { 1, new Instrument { InstrumentSequence = 1, Name = "ALSI", InstrumentType = InstrumentType.SingleStockFuture } } };
        var dates = new InstrumentDates { { 7, new InstrumentDate { InstrumentDateSequence = 7, InstrumentSequence = 1, ExpiryDate = new DateTime(2099, 3, 20) } } };
        Helper.Exchange = OrionExchange.YieldX;
        Helper.InitSymbolList(dates, instruments);
        Assert.False(Helper.SymbolList.ContainsKey("FHQ20 ALSI")); // YieldX takes only currency and JBAR futures

        var fut = Helper.GetSafexInstrument(future);
        Assert.Equal(InstrumentClass.Future, fut.InstrumentClass);
        Assert.Equal("MAR26 ALSI", fut.Symbol);

        var option = Helper.GetInstrumentDetails("YHQ20 ALSI1500.000C");
        Assert.Equal(InstrumentClass.Option, option.InstrumentClass);
        Assert.Equal("MAR26 ALSI 1500 C", option.Symbol);

        var delta = Helper.GetInstrumentDetails("YHQ20DALSI1500.000P");
        Assert.Equal(InstrumentClass.DeltaOption, delta.InstrumentClass);
        Assert.Equal("MAR26 D ALSI 1500 P", delta.Symbol);

        var spread = Helper.GetInstrumentDetails("ZHQMQ ALSI");
        Assert.Equal(InstrumentClass.Spread, spread.InstrumentClass);
        Assert.Equal("MAR26-JUN26 ALSI", spread.Symbol);
        Assert.Equal(InstrumentType.None, spread.InstrumentType);

        Assert.Null(Helper.GetInstrumentDetails("QHQ20 ALSI"));
    }

    [Fact]
    public void DeltaOptionSymbolsGoBackToTheExchangeSymbolUnderACommaCulture()
    {
        var culture = Thread.CurrentThread.CurrentCulture;
        Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
        try
        {
            Helper.InitSymbolList(new InstrumentDates(), new Instruments());
            var delta = Helper.GetInstrumentDetails("YHQ20DALSI1500.000P");
            Assert.Equal("MAR26 D ALSI 1500 P", delta.Symbol);
            var futures = new FutureInstruments { new FutureInstrument { Symbol = "MAR26 ALSI", SafexSymbol = "FHQ20 ALSI" } };
            Assert.Equal("YHQ20DALSI1500.000P", Helper.GetOptionSafexSymbol(delta.Symbol, InstrumentClass.DeltaOption, futures));
        }
        finally
        {
            Thread.CurrentThread.CurrentCulture = culture;
        }
    }

    [Fact]
    public void OptionsTakeTheTypeOfTheirFuture()
    {
        var instruments = new Instruments { { 2, new Instrument { InstrumentSequence = 2, Name = "USDZ", InstrumentType = InstrumentType.CurrencyFuture } } };
        var dates = new InstrumentDates { { 3, new InstrumentDate { InstrumentDateSequence = 3, InstrumentSequence = 2, ExpiryDate = new DateTime(2030, 6, 18) } } };
        var strikes = new Strikes { { 5, new Strike { StrikePrice = 18.5, CallPut = 'C' } } };
        Helper.Exchange = OrionExchange.YieldX;
        Helper.Instruments = instruments;
        Helper.InstrumentDates = dates;
        Helper.Strikes = strikes;
        Helper.InitSymbolList(dates, instruments);

        var option = Helper.GetSafexInstrument(2, 3, 5);
        Assert.Equal("YMU18 USDZ18.50000C", option.SafexName);
        Assert.Equal(InstrumentType.CurrencyFuture, option.InstrumentType);
        Assert.Equal("JUN30 USDZ 18.5 C", option.Symbol);
    }

    [Fact]
    public void AFutureIsChargedTheFeeThatItsFeeCodeNamesAndNoneWithoutAFeeTable()
    {
        var instruments = new Instruments { { 4, new Instrument { InstrumentSequence = 4, Name = "ALSI", FutureFee = 7 } } };
        var dates = new InstrumentDates { { 6, new InstrumentDate { InstrumentDateSequence = 6, InstrumentSequence = 4, ExpiryDate = new DateTime(2030, 3, 20) } } };
        var fees = new FeeDatas { { 7, new FeeData { Fee = 12.5 } } };
        Assert.Equal(12.5, Helper.GetFutures(dates, instruments, fees, MarketNumber.Financial).Single().ContractFee);
        Assert.Equal(0, Helper.GetFutures(dates, instruments, MarketNumber.Financial).Single().ContractFee);
    }
}

public class SpotFileTests
{
    [Fact]
    public void SpotFileMessageCrossesCompressFormatter()
    {
        var file = new SpotFileMessage();
        file.SpotDeals.Add(new SiloCertificateSpotDeal
        {
            SequenceNumber = 4, Quantity = 30, BuySell = "B", DealtPremium = 12.5,
            Symbol = "W1-2 OWN SILO ORG", TradeDateTime = new DateTime(2026, 12, 15, 10, 0, 0)
        });
        var types = new[] { typeof(SpotFileMessage), typeof(SiloCertificateSpotDealsList), typeof(SpotSplitDeal) };
        var formatter = new CompressFormatter(new System.Messaging.XmlMessageFormatter(types));
        var message = new System.Messaging.Message();
        formatter.Write(message, file);

        var received = new System.Messaging.Message { BodyStream = new MemoryStream(((MemoryStream)message.BodyStream).ToArray()) };
        var back = (SpotFileMessage)formatter.Read(received);
        var deal = back.SpotDeals.Single();
        Assert.Equal(4, deal.SequenceNumber);
        Assert.Equal(30, deal.Quantity);
        Assert.Equal(12.5, deal.DealtPremium);
        Assert.Equal("W1-2 OWN SILO ORG", deal.Symbol);
        Assert.Equal(new DateTime(2026, 12, 15, 10, 0, 0), deal.TradeDateTime);

        var list = new SiloCertificateSpotDealsList { Action = FileActions.Remove };
        list.Items.Add(deal);
        message = new System.Messaging.Message();
        formatter.Write(message, list);
        var listBack = (SiloCertificateSpotDealsList)formatter.Read(new System.Messaging.Message { BodyStream = new MemoryStream(((MemoryStream)message.BodyStream).ToArray()) });
        Assert.Equal(FileActions.Remove, listBack.Action);
        Assert.Equal(4, listBack.Items.Single().SequenceNumber);
    }
}

namespace Alvero.Safex.API
{
	using System;
	using System.Collections.Generic;
	using System.Collections.ObjectModel;

	public class SafexInstrument
	{
		public InstrumentType InstrumentType { get; set; }
		public InstrumentClass InstrumentClass { get; set; }
		public string Symbol { get; set; }
		public string SafexName { get; set; }
	}

	public class Instrument
	{
		public int InstrumentSequence { get; set; }
		public InstrumentType InstrumentType { get; set; }
		public string Name { get; set; }
		public string Description { get; set; }
		public string GroupDescription { get; set; }
		/// <summary>The contract fee, and the key of its entry in the fee table.</summary>
		public int FutureFee { get; set; }
		public double GroupMargin { get; set; }
	}

	public class InstrumentDate
	{
		public int InstrumentDateSequence { get; set; }
		public int InstrumentSequence { get; set; }
		public DateTime ExpiryDate { get; set; }
		public double FixMargin { get; set; }
		public double SpreadMargin { get; set; }
		public double RPVE { get; set; }
		public double Nominal { get; set; }
		public int PriceFormat { get; set; }
		public int QuoteFormat { get; set; }
		public double PriceMultiplier { get; set; }
		public double StrikeInterval { get; set; }
		public double VolatilityInterest { get; set; }
		public double VSR { get; set; }
		public int LotSize { get; set; }
		public double PriceInterval { get; set; }
		public double PriceRate { get; set; }
	}

	public class Strike
	{
		public bool IsDelta { get; set; }
		public double StrikePrice { get; set; }
		public char CallPut { get; set; }
	}

	public class FutureInstrument
	{
		public InstrumentType InstrumentType { get; set; }
		public int InstrumentSequence { get; set; }
		public int InstrumentDateSequence { get; set; }
		public string Symbol { get; set; }
		public string SafexSymbol { get; set; }
		public string Description { get; set; }
		public string Group { get; set; }
		public DateTime ExpiryDate { get; set; }
		public double ContractFee { get; set; }
		public double FixedMargin { get; set; }
		public double SSMR { get; set; }
		public double CSMR { get; set; }
		public double NE { get; set; }
		public double Nominal { get; set; }
		public int PriceFormat { get; set; }
		public double PriceMultiplier { get; set; }
		public double StrikeInterval { get; set; }
		public double VolatilityInterval { get; set; }
		public double VSR { get; set; }
		public int LotSize { get; set; }
		public double Increment { get; set; }
		public int DecimalPlaces { get; set; }
		public double PriceRate { get; set; }
	}

	public class FeeData
	{
		public double Fee { get; set; }
	}

	public class MarketDisplay
	{
		public string SafexSymbol { get; set; }
	}

	/// <summary>Instruments keyed by InstrumentSequence.</summary>
	public class Instruments : Dictionary<int, Instrument>
	{
	}

	/// <summary>Instrument dates keyed by InstrumentDateSequence.</summary>
	public class InstrumentDates : Dictionary<int, InstrumentDate>
	{
	}

	/// <summary>Strikes keyed by their sequence number.</summary>
	public class Strikes : Dictionary<int, Strike>
	{
	}

	/// <summary>Fees keyed by the instrument's FutureFee.</summary>
	public class FeeDatas : Dictionary<int, FeeData>
	{
	}

	public class MarketDisplays : Dictionary<int, MarketDisplay>
	{
	}

	/// <summary>Futures keyed by their display Symbol.</summary>
	public class FutureInstruments : KeyedCollection<string, FutureInstrument>
	{
		protected override string GetKeyForItem(FutureInstrument item)
		{
			return item.Symbol;
		}
	}
}

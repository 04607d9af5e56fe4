/*
 * Converts between the exchange's fixed-width binary and text formats and readable instrument
 * descriptions, and keeps a shared cache of parsed instruments. The binary helpers read and write
 * padded strings, packed DOS dates and byte-per-field times; each reader mirrors a writer and must
 * consume exactly the same number of bytes. The symbol helpers build compact exchange names from
 * month, year and day codes and parse them back into display symbols such as "MAR10 ABCD". All
 * state is static: the symbolList cache, the groups map and the instrument, date and strike
 * tables. The tables and the Exchange setting must be assigned, and one of the InitSymbolList
 * overloads run, before the sequence-based and parsing methods are used.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Globalization;
using System.Security.Cryptography;

namespace Alvero.Safex.API
{
    /// <summary>
    /// Static helper shared by the whole API, so every caller sees the same cache and tables;
    /// nothing here is guarded against concurrent use.
    /// </summary>
    public static class Helper
    {
        /// <summary>
        /// Cache of parsed instruments keyed by exchange name (SafexName). It is created lazily by
        /// GetSafexInstrument or InitSymbolList, and GetInstrumentDetails(string) writes to it
        /// without a null check, so it must exist before that method runs.
        /// </summary>
        private static Dictionary<string, SafexInstrument> symbolList;
        /// <summary>
        /// Maps a group token (the text after the first space of a future's exchange name) to that
        /// group's InstrumentType. It is filled only by InitSymbolList(InstrumentDates,
        /// Instruments) and read by the other InitSymbolList and AddToSymbolList(SafexInstrument),
        /// which expect it to exist already.
        /// </summary>
        private static Dictionary<string, InstrumentType> groups;
        /// <summary>
        /// Instrument, date and strike tables indexed by sequence number; the sequence-based
        /// lookups cast entries out of them, so they must be assigned through the properties first.
        /// </summary>
        private static Instruments myInstruments = null;
        private static InstrumentDates myInstrumentDates = null;
        private static Strikes myStrikes = null;
        /// <summary>
        /// Read by MustAddInstrument(Instrument) and by the three-argument GetInstrumentDetails to
        /// choose exchange-specific behaviour.
        /// </summary>
        private static OrionExchange exchange;

        public static Dictionary<int, string> MemberCodes;

        /// <summary>
        /// Leading marker byte of the four-byte frame built by ToBytes.
        /// </summary>
        private const byte ByteFF = 255;
        public static bool ShowOwnMemberCode = true;

        /// <summary>
        /// Optional reference tables used only when naming spot agricultural instruments; while
        /// they are null, the raw exchange name is used as the symbol.
        /// </summary>
        public static SiloCertificateSpotContracts SpotContracts;
        public static SiloLocations SiloLocations;
        public static SiloOwners SiloOwners;

        /// <summary>
        /// Writes a fixed-width field of exactly length bytes for short ASCII text:
        /// BinaryWriter.Write(string) emits a one-byte length prefix followed by the characters,
        /// and the rest is zero-filled. Example: length 10 and "ABC" give 0x03, 'A', 'B', 'C' and
        /// six zero bytes. ReadString(reader, 10) reads the same layout back.
        /// </summary>
        public static void WriteString(BinaryWriter bw, string value, int length)
        {
            byte[] space;
            // Null or empty input still produces a full zero-filled field, so the fields that
            // follow stay aligned.
            if (value == null || value == string.Empty)
            {
                space = new byte[length];
                bw.Write(space);
            }
            else
            {
                // The extra 1 accounts for the length prefix byte, so at most length - 1
                // characters fit; longer text throws rather than being truncated.
                if (value.Length + 1 > length)
                {
                    throw new Exception("String can not be longer than " + length);
                }
                
                bw.Write(value);
                
                // Padding is counted in characters, which matches the byte count only when each
                // character encodes to one byte.
                int cnt = length - (value.Length + 1);
                if (cnt > 0)
                {
                    space = new byte[cnt];
                    bw.Write(space);
                }
            }
        }

        /// <summary>
        /// Fixed-width variant without a length prefix: the characters are written and then zero
        /// bytes are appended up to length, so up to length characters fit. ReadCharArray reads
        /// this layout back.
        /// </summary>
        public static void WriteString(BinaryWriter bw, char[] value, int length)
        {
            byte[] space;
            if (value == null || value.Length == 0)
            {
                space = new byte[length];
                bw.Write(space);
            }
            else
            {
                if (value.Length > length)
                {
                    throw new Exception("String can not be longer than " + length);
                }

                bw.Write(value);
                
                int cnt = length - value.Length;
                if (cnt > 0)
                {
                    space = new byte[cnt];
                    bw.Write(space);
                }
            }
        }

        /// <summary>
        /// Reads three Int32 values (year, month, day), 12 bytes in all, as written by
        /// WriteDateIntArray. A zero year marks an empty date and yields today's date; other
        /// invalid values make the DateTime constructor throw.
        /// </summary>
        public static DateTime ReadDateFromIntArray(BinaryReader reader)
        {
            int year = reader.ReadInt32();
            int month = reader.ReadInt32();
            int day = reader.ReadInt32();

            if (year == 0)
                return DateTime.Today;
            else
                return new DateTime(year, month, day);

        }

        /// <summary>
        /// Reads four single bytes for hour, minute, second and millisecond and adds them to
        /// today's midnight, so the milliseconds can only be 0 to 255. Values past their normal
        /// range roll over into the next unit instead of failing.
        /// </summary>
        public static DateTime ReadTime(BinaryReader reader)
        {
            DateTime res = DateTime.Today;
            res = res.AddHours(reader.ReadByte());
            res = res.AddMinutes(reader.ReadByte());
            res = res.AddSeconds(reader.ReadByte());
            return res.AddMilliseconds(reader.ReadByte());
        }

        /// <summary>
        /// Same four-byte time layout, but applied to a caller-supplied date instead of today.
        /// </summary>
        public static DateTime ReadTime(BinaryReader reader, DateTime date)
        {
            DateTime res = date.AddHours(reader.ReadByte());
            res = res.AddMinutes(reader.ReadByte());
            res = res.AddSeconds(reader.ReadByte());
            return res.AddMilliseconds(reader.ReadByte());
        }

        /// <summary>
        /// Reads a two-byte packed date followed by the four time bytes, six bytes in all.
        /// </summary>
        public static DateTime ReadDateTime(BinaryReader reader)
        {
            DateTime date = ReadDate(reader);
            date = date.AddHours(reader.ReadByte());
            date = date.AddMinutes(reader.ReadByte());
            date = date.AddSeconds(reader.ReadByte());
            return date.AddMilliseconds(reader.ReadByte());
        }

        /// <summary>
        /// Reads a field of exactly length bytes laid out by WriteString(BinaryWriter, string,
        /// int): one count byte, then the characters, then padding. Example with length 10 and a
        /// count of 3: three bytes are decoded and the remaining six are skipped.
        /// </summary>
        public static string ReadString(BinaryReader reader, int length)
        {
            byte cnt = reader.ReadByte();
            string res = "";

            // A count of zero, or a count larger than the field can hold, is treated as empty, but
            // the full length - 1 bytes are still skipped so the reader stays aligned with the
            // next field.
            if ((cnt > 0) && (cnt <= (length - 1)))
            {
                byte[] xx = reader.ReadBytes(cnt);

                if (cnt < (length - 1))
                {
                    reader.ReadBytes(length - 1 - cnt);
                }

                // Bytes are decoded as ASCII and surrounding whitespace is trimmed.
                res = Encoding.ASCII.GetString(xx).Trim();
            }
            else
            {
                reader.ReadBytes(length - 1);
            }

            return res;
        }

        /// <summary>
        /// Unpacks a 16-bit packed date: the day comes from the low five bits (mask 0x1f), and the
        /// month and year come from the masked upper bits reduced by the modulo operations shown,
        /// with the year counted from 1980. A zero day or month, a day over 31 or a month over 12
        /// returns today's date instead of throwing; other invalid combinations still reach the
        /// DateTime constructor.
        /// </summary>
        public static DateTime ReadDate(BinaryReader reader)
        {
            short dosDate = reader.ReadInt16();

            int day = dosDate & 0x1f;
            int month = (dosDate & 0x1e0) % 0x1F;
            int year = 1980 + (dosDate & 0xfe00) % 0x1ff;

            if ((day == 0) || (month == 0) || (year == 0))
                return DateTime.Today;
            else
                if ((day > 31) || (month > 12) || (year == 0))
                return DateTime.Today;
            else
                return new DateTime(year, month, day);
        }

        /// <summary>
        /// Reads exactly length raw bytes as ASCII and trims surrounding whitespace; this is the
        /// counterpart of the char-array WriteString.
        /// </summary>
        public static string ReadCharArray(BinaryReader br, int length)
        {
            return Encoding.ASCII.GetString(br.ReadBytes(length)).Trim();
        }

        /// <summary>
        /// Applies the same unpacking as ReadDate but without the fallback to today, so an invalid
        /// packed value throws from the DateTime constructor.
        /// </summary>
        public static DateTime GetDate(short dosdate)
        {
            int day = dosdate & 0x1f;
            int month = (dosdate & 0x1e0) % 0x1F;
            int year = 1980 + (dosdate & 0xfe00) % 0x1ff;

            return new DateTime(year, month, day);
        }

        /// <summary>
        /// Packs a date as day + month * 32 + (year - 1980) * 512. Example: day 15, month 3, 20
        /// years past 1980 gives 15 + 96 + 10240 = 10351. From 64 years past 1980 the sum exceeds
        /// 32767 and the cast to short wraps it negative.
        /// </summary>
        public static short ToDOSDate(DateTime value)
        {
            return (short)(value.Day + (value.Month * 0x20) + (value.Year - 1980) * 0x200);
        }

        /// <summary>
        /// Frames a short as four bytes: the 255 marker, the two bytes in BitConverter's machine
        /// order, and their XOR as a check byte. Example on a little-endian machine: 258 becomes
        /// 255, 2, 1, 3.
        /// </summary>
        public static byte[] ToBytes(short value)
        {
            byte[] temp = BitConverter.GetBytes(value);
            return new byte[] { ByteFF, temp[0], temp[1], (byte)(temp[0] ^ temp[1]) };
        }

        /// <summary>
        /// Maps a three-letter month name to the single futures month letter; anything else,
        /// including lower case, returns an empty string. GetMonthString(string) is the inverse.
        /// </summary>
        public static string GetMonthCharacter(string month)
        {
            switch (month)
            {
                case "JAN": return "F";
                case "FEB": return "G";
                case "MAR": return "H";
                case "APR": return "J";
                case "MAY": return "K";
                case "JUN": return "M";
                case "JUL": return "N";
                case "AUG": return "Q";
                case "SEP": return "U";
                case "OCT": return "V";
                case "NOV": return "X";
                case "DEC": return "Z";
                default: return "";
            }
        }

        /// <summary>
        /// Month number 1 to 12 picks the same letter by position in the string; numbers outside
        /// that range make Substring throw.
        /// </summary>
        public static string GetMonthCharacter(int month)
        {
            string month_chars = "FGHJKMNQUVXZ";
            return month_chars.Substring(month - 1, 1);
        }

        public static string GetYearString(int year)
        {
            // The year is a two-digit offset from 2000.
            string result = year.ToString("00");
            return result;
        }

        /// <summary>
        /// Maps a year offset from 2000 to one character by position in the table, starting at
        /// offset 7. Example: offset 7 gives "7" and offset 10 gives "A". Offsets below 7 or beyond
        /// the table make Substring throw, and that is caught and turned into an empty string.
        /// </summary>
        public static string GetYearCharacter(int year)
        {
            string year_chars = "789ABCDEFGHIJKLMNOPQRSTUVWXYZ[\\]^_?abcdefghijklmnopqrstuvwxyz";
            int fieldvalue = year - 7;
            try
            {
                string result = year_chars.Substring(fieldvalue, 1);
                return result;
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// Builds an option's exchange name from its display symbol by borrowing the underlying
        /// future's exchange name. Example: for "MAR10 ABCD 1500 C", the future "MAR10 ABCD" with
        /// exchange name "FHA15 ABCD" gives "YHA15 ABCD", then "1500." padded with zeros to 18
        /// characters, then "C", which is "YHA15 ABCD1500.000C". An empty string is returned when
        /// the future is not in futures.
        /// </summary>
        public static string GetOptionSafexSymbol(string symbol, InstrumentClass ic, FutureInstruments futures)
        {
            string[] splits;
            string fullsymbol;
            if (ic == InstrumentClass.Option)
            {
                // Plain options are expected to split into four space-separated parts: month and
                // year, group, strike and call/put marker.
                splits = symbol.Split(' ');
                fullsymbol = splits[0] + " " + splits[1];

                if (futures.Contains(fullsymbol))
                {
                    FutureInstrument future = futures[fullsymbol];
                    StringBuilder sb = new StringBuilder(future.SafexSymbol);
                    sb.Remove(0, 1);
                    sb.Insert(0, "Y");
                    sb.Append(splits[2]);
                    if (!splits[2].Contains("."))
                    {
                        sb.Append(".");
                    }
                    // Padding to 18 characters places the call/put marker at index 18, where
                    // GetInstrumentDetails reads it; this assumes a four-character group.
                    while (sb.Length < 18)
                    {
                        sb.Append("0");
                    }
                    sb.Append(splits[3]);
                    return sb.ToString();
                }
                else
                {
                    return "";
                }
            }
            else
            {
                // Every class other than Option takes this path, which expects the delta layout of
                // five parts: month and year, delta marker, group, strike and call/put. The future
                // is looked up by the first and third parts.
                splits = symbol.Split(' ');
                fullsymbol = splits[0] + " " + splits[2];

                if (futures.Contains(fullsymbol))
                {
                    FutureInstrument future = futures[fullsymbol];
                    // The future's exchange name is split at its space so that "D" can be inserted
                    // between the code part and the group, at index 5, where GetInstrumentDetails
                    // looks for the delta flag.
                    string[] six = future.SafexSymbol.Split(' ');
                    StringBuilder sb = new StringBuilder(six[0]);
                    sb.Remove(0, 1);
                    sb.Insert(0, "Y");
                    sb.Append("D");
                    sb.Append(six[1]);
                    sb.Append(splits[3]);
                    if (!splits[3].Contains("."))
                    {
                        sb.Append(".");
                    }
                    while (sb.Length < 18)
                    {
                        sb.Append("0");
                    }
                    sb.Append(splits[4]);

                    return sb.ToString();
                }
                return "";
            }
            
        }

        /// <summary>
        /// Returns the cached instrument for an exchange name, parsing it and caching it on a miss.
        /// Spreads, splits and spot names that resolve to "ERROR" are returned without being
        /// cached, so they are parsed again on each call.
        /// </summary>
        public static SafexInstrument GetSafexInstrument(string name)
        {
            if (symbolList == null)
            {
                symbolList = new Dictionary<string, SafexInstrument>();
            }

            if (symbolList.ContainsKey(name))
            {
                return symbolList[name];
            }
            else
            {
                SafexInstrument newinstr = AddNewInstrument(name);
                return newinstr;
            }   
        }

        /// <summary>
        /// Reverse lookup from display symbol to exchange name, done as a linear scan of the cache;
        /// it returns the first match or an empty string.
        /// </summary>
        public static string GetSafexSymbol(string symbol)
        {
            if (symbolList == null)
            {
                symbolList = new Dictionary<string, SafexInstrument>();
            }

            foreach (SafexInstrument instr in symbolList.Values)
            {
                if (instr.Symbol == symbol)
                    return instr.SafexName;
            }

            return "";
        }

        /// <summary>
        /// Parses the name and, when no type could be derived from the name alone (always the case
        /// for spreads and splits), copies the type from the underlying future identified by the
        /// two sequence numbers, then caches the result. On the YieldX exchange an unrecognised
        /// class letter returns null.
        /// </summary>
        public static SafexInstrument GetInstrumentDetails(string name, int insseq, int insdateseq)
        {
            SafexInstrument result = GetInstrumentDetails(name);

            if (result == null)
            {
                if (exchange == OrionExchange.YieldX)
                {
                    return null;
                }
            }
            if (result.InstrumentType == InstrumentType.None)
            {
                // The future's exchange name is rebuilt from the instrument and date tables, so
                // those must be loaded and hold both sequence numbers.
                string futsym = GetSafexFutureSymbol(insseq, insdateseq);
                if (symbolList.ContainsKey(futsym))
                {
                    result.InstrumentType = symbolList[futsym].InstrumentType;
                }
                if (!symbolList.ContainsKey(result.SafexName))
                {
                    symbolList.Add(result.SafexName, result);
                }
            }
                        
            return result;
        }

        /// <summary>
        /// Writes hour, minute and second as single bytes and a zero fourth byte, so a round trip
        /// through ReadTime loses the milliseconds.
        /// </summary>
        public static void WriteTimeArray(BinaryWriter writer, DateTime value)
        {
            writer.Write((byte)value.Hour);
            writer.Write((byte)value.Minute);
            writer.Write((byte)value.Second);
            writer.Write((byte)0);
        }

        /// <summary>
        /// Writes three Int32 values, 12 bytes in all, in the order ReadDateFromIntArray expects.
        /// </summary>
        public static void WriteDateIntArray(BinaryWriter writer, DateTime value)
        {
            writer.Write(value.Year);
            writer.Write(value.Month);
            writer.Write(value.Day);
        }

        /// <summary>
        /// Parses the name through GetInstrumentDetails(string), which also does any caching.
        /// </summary>
        public static SafexInstrument AddNewInstrument(string name)
        {    
            return GetInstrumentDetails(name);
        }

        /// <summary>
        /// Parses a fixed-layout exchange name into a SafexInstrument. Index 0 is the class letter,
        /// 1 the month letter, 2 the year character, 3 and 4 the day, 5 the delta flag or a space,
        /// and 6 to 9 the group; options add an eight-character strike at 10 and the call/put
        /// marker at 18. An unknown class letter returns null, and a name too short for its class
        /// makes Substring throw.
        /// </summary>
        public static SafexInstrument GetInstrumentDetails(string name)
        {
            string class_code = name.Substring(0, 1);
            InstrumentClass ic = InstrumentClass.Future;

            switch(class_code)
            {
                case "F": ic = InstrumentClass.Future; break;
                case "Y": ic = InstrumentClass.Option; break;
                case "Z": ic = InstrumentClass.Spread; break;
                case "X": ic = InstrumentClass.Split; break;
                case "B": ic = InstrumentClass.SpotAgri; break;
                default: return null;
            }

            string month = name.Substring(1, 1);
            string year = name.Substring(2, 1);
            string day = name.Substring(3, 2);
            // The group is read before the class branches, so every class needs at least ten
            // characters.
            string group = name.Substring(6, 4);
            string front = "";

            // For spreads, indexes 3 and 4 hold the second leg's month and year instead of a day,
            // giving a symbol such as "MAR10-JUN10 ABCD".
            if ((ic == InstrumentClass.Spread))
            {
                string month2 = name.Substring(3, 1);
                string year2 = name.Substring(4, 1);
                front = GetMonthString(month) + GetYearString(char.Parse(year)) + "-" + GetMonthString(month2) + GetYearString(char.Parse(year2)) + " " + group;
            }
            else if ((ic == InstrumentClass.Split))
            {
                // Splits read a nine-character field holding two groups separated by '/', which
                // becomes "first-second" in the symbol; a field without '/' makes groups[1] throw.
                group = name.Substring(6, 9);
                string[] groups = group.Split('/');

                front = GetMonthString(month) + GetYearString(char.Parse(year)) + " " + groups[0] + "-" + groups[1];

            }
            else if ((ic == InstrumentClass.Option))
            {
                // Any character other than a space at index 5 turns the option into a delta
                // option, and that character is kept in the symbol as its own token.
                string delta_option = name.Substring(5, 1);
                if (delta_option != " ")
                {
                    ic = InstrumentClass.DeltaOption;
                }
                string strike = name.Substring(10, 8);
                // Parsing and formatting again removes the zero padding from the strike. Example:
                // "1500.000" becomes "1500". The invariant culture is used for both steps.
                strike = double.Parse(strike, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture);
                string tail = name.Substring(18, 1);
                if (ic == InstrumentClass.DeltaOption)
                {
                    front = GetMonthString(month) + GetYearString(char.Parse(year)) + " " + delta_option + " " + group + " " + strike + " " + tail;      
                }
                else
                {
                    front = GetMonthString(month) + GetYearString(char.Parse(year)) + " " + group + " " + strike + " " + tail;
                }
            }
            else if ((ic == InstrumentClass.FixedRateDerivative))
            {
                string strike = name.Substring(10, 8);
                strike = double.Parse(strike, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture);
                front = GetMonthString(month) + GetYearString(char.Parse(year)) + " " + group + " " + strike;
            }
            else if ((ic == InstrumentClass.SpotAgri))
            {
                // Spot names are looked up whole against the contract list; a missing contract
                // gives the symbol "ERROR", which keeps the instrument out of the cache below.
                if (SpotContracts == null)
                {
                    front = name;
                }
                else
                {
                    SiloCertificateSpotContract contr = GetSpotContract(name);
                    if (contr == null)
                    {
                        front = "ERROR";
                    }
                    else
                    {
                        if (SiloLocations == null)
                        {
                            front = name;
                        }
                        else
                        {
                            SiloLocation sl = GetSiloLocation(contr.LocationCode);
                            SiloOwner owner = GetSiloOwner(sl.SiloOwnerSequence);
                            // Spaces in the location name become underscores so that the finished
                            // symbol still splits on spaces into the same tokens.
                            front = group + "-" + contr.GradeCode + " " + owner.SiloOwnerCode + " " + sl.SiloLocationName.ToUpper().Replace(" ", "_") + " " + contr.CountryOfOrigin;
                        }
                    }
                }
            }
            else
            {
                front = GetMonthString(month) + GetYearString(char.Parse(year)) + " " + group;
            }

            SafexInstrument result = new SafexInstrument();
            result.InstrumentClass = ic;
            result.Symbol = front;
            result.SafexName = name;
    
            switch(ic)
            {
                case (InstrumentClass.Split): break;
                case (InstrumentClass.Spread): break;
                case (InstrumentClass.SpotAgri): break;
                default :
                    // Futures and options take their type from the cached future with the same
                    // month, year, day and group. Example: "YHA15 ABCD1500.000C" looks up "FHA15
                    // ABCD". If that future is not cached, the type stays at its default.
                    string key = "F" + month + year + day + " " + group;
                    
                    if (symbolList.ContainsKey(key))
                    {
                        result.InstrumentType = symbolList[key].InstrumentType;
                    }
                    if (!symbolList.ContainsKey(result.SafexName))
                    {
                        symbolList.Add(result.SafexName, result);
                    }
                    break;
            }
            // Spot names are always typed SpotBasis, and spreads and splits are set to None so
            // that the three-argument GetInstrumentDetails fills their type in later from the
            // underlying future.
            if (ic == InstrumentClass.SpotAgri)
            {
                result.InstrumentType = InstrumentType.SpotBasis;
                if (result.Symbol != "ERROR")
                {
                    if (!symbolList.ContainsKey(result.SafexName))
                    {
                        symbolList.Add(result.SafexName, result);
                    }
                }
            }
            else if (ic == InstrumentClass.Split || ic == InstrumentClass.Spread)
            {
                result.InstrumentType = InstrumentType.None;
            }

            return result;
        }

        /// <summary>
        /// Linear search of the spot contracts by contract name; returns the first match, or null.
        /// </summary>
        private static SiloCertificateSpotContract GetSpotContract(string name)
        {
            foreach (SiloCertificateSpotContract scsc in SpotContracts.Values)
            {
                if (scsc.ContractName == name)
                {
                    return scsc;
                }
            }
            return null;
        }

        /// <summary>
        /// Linear search of the silo locations by code; returns the first match, or null.
        /// </summary>
        private static SiloLocation GetSiloLocation(string locationCode)
        {
            foreach (SiloLocation sl in SiloLocations.Values)
            {
                if (sl.SiloLocationCode == locationCode)
                {
                    return sl;
                }
            }
            return null;
        }


        /// <summary>
        /// Linear search of the silo owners by sequence number; returns the first match, or null.
        /// </summary>
        private static SiloOwner GetSiloOwner(int seq)
        {
            foreach (SiloOwner s in SiloOwners.Values)
            {
                if (s.SequenceNumber == seq)
                {
                    return s;
                }
            }
            return null;
        }

        /// <summary>
        /// Inverse of GetMonthCharacter: a month letter gives the three-letter month name, and
        /// anything else gives an empty string.
        /// </summary>
        public static string GetMonthString(string character)
        {
            switch (character)
            {
                case "F": return "JAN";
                case "G": return "FEB";
                case "H": return "MAR";
                case "J": return "APR";
                case "K": return "MAY";
                case "M": return "JUN";
                case "N": return "JUL";
                case "Q": return "AUG";
                case "U": return "SEP";
                case "V": return "OCT";
                case "X": return "NOV";
                case "Z": return "DEC";
                default: return "";
            }
        }

        /// <summary>
        /// Inverse of GetYearCharacter: the table position plus 7 gives the year offset from 2000
        /// as two digits. Example: 'A' is at position 3, giving "10". A character not in the table
        /// gives IndexOf -1 and so "06".
        /// </summary>
        public static string GetYearString(char year)
        {
            string year_chars = "789ABCDEFGHIJKLMNOPQRSTUVWXYZ[\\]^_?abcdefghijklmnopqrstuvwxyz";
            int iPos = year_chars.IndexOf(year);
            int tempyear = iPos + 7;
            return tempyear.ToString("00");

        }
       
        /// <summary>
        /// Exposes the live cache dictionary itself, so callers that change it change the shared
        /// state.
        /// </summary>
        public static Dictionary<string, SafexInstrument> SymbolList
        {
            get{ return symbolList; }
        }

        public static Instruments Instruments
        {
            get
            {
                return myInstruments;
            }
            set
            {
                myInstruments = value;
            }
        }

        public static InstrumentDates InstrumentDates
        {
            get
            {
                return myInstrumentDates;
            }
            set
            {
                myInstrumentDates = value;
            }
        }

        public static Strikes Strikes
        {
            get
            {
                return myStrikes;
            }
            set
            {
                myStrikes = value;
            }
        }


        /// <summary>
        /// Finds the unexpired instrument date whose rebuilt future exchange name equals symbol,
        /// scanning every instrument against every date; it returns the first match, or null. Both
        /// tables must be assigned.
        /// </summary>
        public static InstrumentDate GetInstrumentSequences(string symbol)
        {
            foreach (Instrument instrument in myInstruments.Values)
            {
                foreach (InstrumentDate instrumentdate in myInstrumentDates.Values)
                {
                    if (instrumentdate.InstrumentSequence == instrument.InstrumentSequence)
                    {
                        if (instrumentdate.ExpiryDate >= DateTime.Today)
                        {
                            string safexsymbol = GetSafexSymbol(instrumentdate.ExpiryDate, instrument.Name);
                            if (safexsymbol == symbol)
                            {
                                return instrumentdate;
                            }
                        }
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Seeds the cache with one future per unexpired instrument date allowed on the current
        /// Exchange, and records each group's type for later option, spread and split lookups.
        /// Existing cache entries and group types are kept, so the first one seen wins. Set
        /// Exchange before calling.
        /// </summary>
        public static void InitSymbolList(InstrumentDates instrumentdates, Instruments instruments)
        {
            if (symbolList == null)
            {
                symbolList = new Dictionary<string, SafexInstrument>();
            }

            if (groups == null)
            {
                groups = new Dictionary<string, InstrumentType>();
            }

            foreach (Instrument instrument in instruments.Values)
            {
                if (MustAddInstrument(instrument))
                {
                    foreach (InstrumentDate instrumentdate in instrumentdates.Values)
                    {
                        if (instrumentdate.InstrumentSequence == instrument.InstrumentSequence)
                        {
                            if (instrumentdate.ExpiryDate >= DateTime.Today)
                            {
                                SafexInstrument si = new SafexInstrument();
                                si.InstrumentType = instrument.InstrumentType;
                                si.Symbol = GetSymbol(instrumentdate.ExpiryDate, instrument.Name);
                                string safexsymbol = GetSafexSymbol(instrumentdate.ExpiryDate, instrument.Name);
                                si.SafexName = safexsymbol;
                                si.InstrumentClass = InstrumentClass.Future;
                                if (!symbolList.ContainsKey(safexsymbol))
                                {
                                    symbolList.Add(safexsymbol, si);
                                }

                                // The group token is the text after the space in "FHA15 ABCD", so
                                // a group name containing a space would be cut short here.
                                string part = safexsymbol.Split(' ')[1];
                                if (!groups.ContainsKey(part))
                                {
                                    groups.Add(part, instrument.InstrumentType);
                                }                            
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// On YieldX only currency and JBAR futures are taken; every other exchange takes all
        /// instruments.
        /// </summary>
        private static bool MustAddInstrument(Instrument ins)
        {
            if (exchange == OrionExchange.YieldX)
            {
                if (ins.InstrumentType == InstrumentType.CurrencyFuture || ins.InstrumentType == InstrumentType.JBARFuture)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            else
            {
                return true;
            }
        }

        /// <summary>
        /// Builds an exchange name from the table entries for the three sequence numbers and parses
        /// it; a strike sequence of 0 means a future and any other value means an option. Example:
        /// month 3, year offset 10, day 15, instrument "ABCD" and no strike give "FHA15 ABCD". The
        /// instrument, date and, for options, strike tables must all be set.
        /// </summary>
        public static SafexInstrument GetSafexInstrument(int insseq, int insdateseq, int strikeseq)
        {
            if (symbolList == null)
            {
                symbolList = new Dictionary<string, SafexInstrument>();
            }

            Instrument ins = null;
            
            ins = (Instrument)myInstruments[insseq];

            InstrumentDate insdate = (InstrumentDate)myInstrumentDates[insdateseq];
            DateTime expdate;
            
            StringBuilder symbol = new StringBuilder();

            Strike s = null;
            if (strikeseq != 0)
            {
                symbol.Append("Y");
                s = (Strike)myStrikes[strikeseq];
            }
            else
            {
                symbol.Append("F");
            }

            expdate = insdate.ExpiryDate;
            symbol.Append(GetMonthCharacter(expdate.Month));
            // The expiry year is turned into an offset from 2000 before encoding, so expiries
            // earlier than offset 7 produce an empty year character and shift the layout.
            symbol.Append(GetYearCharacter(expdate.Year - 2000));
            symbol.Append(expdate.Day.ToString("00"));
            if (strikeseq != 0)
            {
                // The character at index 5 is "D" for delta strikes and a space otherwise,
                // matching what GetInstrumentDetails expects.
                if (s.IsDelta)
                {
                    symbol.Append("D");
                }
                else
                {
                    symbol.Append(" ");
                }
            }
            else
            {
                symbol.Append(" ");
            }
            
            symbol.Append(ins.Name);

            if (strikeseq != 0)
            {
                
                // The strike is expected to fill indexes 10 to 17 so that CallPut lands at index
                // 18.
                symbol.Append(GetStrike(s.StrikePrice));
                symbol.Append(s.CallPut);
            }
            string safexsymbol = symbol.ToString();
            
            // The name is parsed back into a full instrument, which may already have been cached
            // by that parse; the key check below avoids a duplicate-key exception.
            SafexInstrument result = GetInstrumentDetails(safexsymbol);

            // check if symbol exist in list
            if (!symbolList.ContainsKey(safexsymbol))
            {
                symbolList.Add(safexsymbol, result);
            }
            
            return result;
        }

        /// <summary>
        /// Registers the instruments listed by the market displays and sets the types of spreads,
        /// splits and options from their group. This expects InitSymbolList(InstrumentDates,
        /// Instruments) to have run first, because groups and symbolList are used without null
        /// checks.
        /// </summary>
        public static void InitSymbolList(MarketDisplays displays)
        {
            foreach (MarketDisplay md in displays.Values)
            {
                SafexInstrument result = GetInstrumentDetails(md.SafexSymbol);
                if ((result.InstrumentClass == InstrumentClass.Spread) || (result.InstrumentClass == InstrumentClass.Split) || 
                    (result.InstrumentClass == InstrumentClass.DeltaOption) || (result.InstrumentClass == InstrumentClass.Option))
                {
                    // The second space-separated token of the symbol is taken as the group.
                    // Example: "MAR10 ABCD 1500 C" gives "ABCD".
                    string groupsym = result.Symbol.Split(' ')[1];
                    if (groups.ContainsKey(groupsym))
                    {
                        result.InstrumentType = groups[groupsym];
                    }
                    if (!symbolList.ContainsKey(md.SafexSymbol))
                    {
                        symbolList.Add(md.SafexSymbol, result);
                    }
                }
            }
        }

        /// <summary>
        /// Adds one already-parsed instrument using the same rules as
        /// InitSymbolList(MarketDisplays); futures and spot instruments are ignored here.
        /// </summary>
        public static void AddToSymbolList(SafexInstrument si)
        {
            if ((si.InstrumentClass == InstrumentClass.Spread) || (si.InstrumentClass == InstrumentClass.Split) ||
                    (si.InstrumentClass == InstrumentClass.DeltaOption) || (si.InstrumentClass == InstrumentClass.Option))
            {
                string groupsym = si.Symbol.Split(' ')[1];
                if (groups.ContainsKey(groupsym))
                {
                    si.InstrumentType = groups[groupsym];
                }
                if (!symbolList.ContainsKey(si.SafexName))
                {
                    symbolList.Add(si.SafexName, si);
                }
            }
        }

        /// <summary>
        /// GetSafexInstrument has normally cached the result already, so this check mostly just
        /// stops a repeat registration from throwing.
        /// </summary>
        public static void AddToSymbolList(int insseq, int insdateseq, int strikeseq)
        {
            SafexInstrument result = GetSafexInstrument(insseq, insdateseq, strikeseq);

            if (!symbolList.ContainsKey(result.SafexName))
            {
                symbolList.Add(result.SafexName, result);
            }
        }

        /// <summary>
        /// Formats a strike to at least eight characters by adding a decimal point if needed and
        /// then trailing zeros. Example: 1500 gives "1500.000" and 12.5 gives "12.50000". Longer
        /// values are not truncated, which would move the call/put marker past index 18.
        /// </summary>
        private static string GetStrike(double value)
        {
            string res = value.ToString();
            if (!res.Contains("."))
            {
                res += ".";
            }

            StringBuilder sb = new StringBuilder(res);
            while (sb.Length < 8)
            {
                sb.Append(0);
            }
            return sb.ToString();
        }

        private static void AddToSymbolList(string safexsymbol)
        {
        }

        /// <summary>
        /// Lists the futures for this market that have not expired. With no fee table to look the
        /// instrument's fee code up in, the contract fee stays at its default.
        /// </summary>
        public static FutureInstruments GetFutures(InstrumentDates instrumentdates, Instruments instruments, MarketNumber market)
        {
            // Only unexpired dates of instruments allowed for the market are included; Group comes
            // from the group description and PriceFormat from PriceFormat, unlike in the fee
            // overload.
            FutureInstruments result = new FutureInstruments();
            foreach (Instrument instrument in instruments.Values)
            {
                if (MustAddInstrument(market, instrument))
                {
                    foreach (InstrumentDate instrumentdate in instrumentdates.Values)
                    {
                        if (instrumentdate.InstrumentSequence == instrument.InstrumentSequence)
                        {

                            if (instrumentdate.ExpiryDate >= DateTime.Today)
                            {
                                FutureInstrument fi = new FutureInstrument();
                                fi.InstrumentType = instrument.InstrumentType;
                                fi.Description = instrument.Description;
                                fi.ExpiryDate = instrumentdate.ExpiryDate;
                                fi.FixedMargin = instrumentdate.FixMargin;
                                fi.Group = instrument.GroupDescription;
                                fi.InstrumentDateSequence = instrumentdate.InstrumentDateSequence;
                                fi.InstrumentSequence = instrument.InstrumentSequence;
                                fi.Symbol = GetSymbol(instrumentdate.ExpiryDate, instrument.Name);
                                fi.SafexSymbol = GetSafexSymbol(instrumentdate.ExpiryDate, instrument.Name);
                                fi.NE = instrumentdate.RPVE;
                                fi.Nominal = instrumentdate.Nominal;
                                fi.PriceFormat = instrumentdate.PriceFormat;
                                fi.PriceMultiplier = instrumentdate.PriceMultiplier;
                                fi.StrikeInterval = instrumentdate.StrikeInterval;
                                fi.VolatilityInterval = instrumentdate.VolatilityInterest;
                                fi.VSR = instrumentdate.VSR;
                                result.Add(fi);
                            }
                        }
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// YieldX takes only currency and JBAR futures, the agricultural and financial markets take
        /// all instruments, and any other market takes none.
        /// </summary>
        private static bool MustAddInstrument(MarketNumber market, Instrument ins)
        {
            switch (market)
            {
                case MarketNumber.YieldX:
                    if (ins.InstrumentType == InstrumentType.CurrencyFuture || ins.InstrumentType == InstrumentType.JBARFuture)
                    {
                        return true;
                    }
                    else
                    {
                        return false;
                    }

                case MarketNumber.Agricultural:
                    return true;
                case MarketNumber.Financial:
                    return true;
                default:
                    return false;
            }

        }

        /// <summary>
        /// Builds the unexpired futures for a market with fees, margins and price settings. When
        /// two instruments produce the same display symbol, the first one is kept. A second pass
        /// then lets dividend-neutral futures inherit fee and margin settings from a matching
        /// future.
        /// </summary>
        public static FutureInstruments GetFutures(InstrumentDates instrumentdates, Instruments instruments, FeeDatas fees, MarketNumber market)
        {
            FutureInstruments result = new FutureInstruments();
            FutureInstrument fi;

            foreach (Instrument instrument in instruments.Values)
            {
                if (MustAddInstrument(market, instrument))
                {
                    foreach (InstrumentDate instrumentdate in instrumentdates.Values)
                    {
                        if (instrumentdate.InstrumentSequence == instrument.InstrumentSequence)
                        {
                            if (instrumentdate.ExpiryDate >= DateTime.Today)
                            {
                                fi = new FutureInstrument();
                                fi.InstrumentType = instrument.InstrumentType;
                                // The fee is looked up by the instrument's fee code; when the code
                                // is missing, ContractFee keeps its default.
                                if (fees.ContainsKey(instrument.FutureFee))
                                {
                                    fi.ContractFee = ((FeeData)fees[instrument.FutureFee]).Fee;
                                }
                                fi.Description = instrument.Description;
                                fi.ExpiryDate = instrumentdate.ExpiryDate;
                                fi.FixedMargin = instrumentdate.FixMargin;

                                fi.Group = instrument.Name;
                                fi.InstrumentDateSequence = instrumentdate.InstrumentDateSequence;
                                fi.InstrumentSequence = instrument.InstrumentSequence;
                                fi.Symbol = GetSymbol(instrumentdate.ExpiryDate, instrument.Name);
                                fi.SafexSymbol = GetSafexSymbol(instrumentdate.ExpiryDate, instrument.Name);
                                fi.NE = instrumentdate.RPVE;
                                fi.Nominal = instrumentdate.Nominal;
                                fi.PriceFormat = instrumentdate.QuoteFormat;
                                fi.PriceMultiplier = instrumentdate.PriceMultiplier;
                                fi.StrikeInterval = instrumentdate.StrikeInterval;
                                fi.VolatilityInterval = instrumentdate.VolatilityInterest;
                                fi.VSR = instrumentdate.VSR;

                                // Dividend-neutral and single-stock futures get no group margin
                                // (SSMR 0); every other type uses the instrument's group margin.
                                if (instrument.InstrumentType == InstrumentType.DividendNeutralFutures || instrument.InstrumentType == InstrumentType.SingleStockFuture)
                                {
                                    fi.SSMR = 0.0;
                                }
                                else
                                {
                                    fi.SSMR = instrument.GroupMargin;
                                }
                                fi.CSMR = instrumentdate.SpreadMargin;
                                fi.LotSize = instrumentdate.LotSize;
                                fi.Increment = instrumentdate.PriceInterval;
                                fi.DecimalPlaces = GetDecimalPlaces(instrumentdate.PriceInterval);
                                fi.PriceRate = instrumentdate.PriceRate;
                                
                                if (!result.Contains(fi.Symbol))
                                {
                                    result.Add(fi);
                                }                                
                            }
                        }
                    }
                }
            }

            string q = "";
            FutureInstrument oldfi;

            foreach (FutureInstrument f in result)
            {
                if (f.InstrumentType == InstrumentType.DividendNeutralFutures)
                {
                    // The matching future has the same symbol with its last character replaced by
                    // "Q". Example: "MAR10 WXYN" looks for "MAR10 WXYQ". When it exists, its
                    // margins, fee, VSR and nominal are copied over the dividend-neutral values.
                    q = f.Symbol.Remove(f.Symbol.Length - 1, 1) + "Q";
                    if (result.Contains(q))
                    {
                        oldfi = result[q];
                        f.FixedMargin = oldfi.FixedMargin;
                        f.SSMR = oldfi.SSMR;
                        f.CSMR = oldfi.CSMR;
                        f.ContractFee = oldfi.ContractFee;
                        f.VSR = oldfi.VSR;
                        f.Nominal = oldfi.Nominal;
                    }
                }
            }

            return result;
        }

        /// <summary>
        /// Maps a price increment to a display decimal count by exact double comparison with the
        /// listed literals. Example: 0.01 gives 2 and 0.2 gives 1. Any other increment, such as 0.5
        /// or 0.05, falls through to 0.
        /// </summary>
        private static int GetDecimalPlaces(double increment)
        {
            if (increment == 1)
            {
                return 0;
            }
            else if (increment == 0.1)
            {
                return 1;
            }
            else if (increment == 0.2)
            {
                return 1;
            }
            else if (increment == 0.01)
            {
                return 2;
            }
            else if (increment == 0.001)
            {
                return 3;
            }
            else if (increment == 0.0001)
            {
                return 4;
            }
            else if (increment == 0.00001)
            {
                return 5;
            }
            else if (increment == 0.000001)
            {
                return 6;
            }
            else if (increment == 0.0000001)
            {
                return 7;
            }
            else if (increment == 0.00000001)
            {
                return 8;
            }
            else
            {
                return 0;
            }
            

        }


        /// <summary>
        /// Builds a future's exchange name: "F", the month letter, the year character, the
        /// two-digit day, a space and the group. Example: month 3, year offset 10, day 15 and group
        /// "ABCD" give "FHA15 ABCD", ten characters, as GetInstrumentDetails expects.
        /// </summary>
        public static string GetSafexSymbol(DateTime expirydate, string group)
        {
            string symbol = "F";
            symbol = symbol + GetMonthCharacter(expirydate.Month);
            symbol = symbol + GetYearCharacter(expirydate.Year - 2000);
            symbol = symbol + expirydate.Day.ToString("0#");

            symbol = symbol + " " + group;
            return symbol;
        }

        /// <summary>
        /// Both sequence numbers are used as direct keys into the instrument and date tables, so
        /// the tables must hold them.
        /// </summary>
        public static string GetSafexFutureSymbol(int insseq, int insdateseq)
        {
            Instrument ins = (Instrument)myInstruments[insseq];
            InstrumentDate insdate = (InstrumentDate)myInstrumentDates[insdateseq];

            return GetSafexSymbol(insdate.ExpiryDate, ins.Name);
        }

        /// <summary>
        /// Builds the display symbol by encoding the month and year as in GetSafexSymbol and
        /// decoding them again. Example: month 3 and year offset 10 give "MAR10 ABCD". For an
        /// offset the year table cannot encode, the empty year character makes ToCharArray()[0]
        /// throw.
        /// </summary>
        public static string GetSymbol(DateTime expirydate, string group)
        {
            string symbol = "";
            symbol = symbol + GetMonthString(GetMonthCharacter(expirydate.Month));
            symbol = symbol + GetYearString(GetYearCharacter(expirydate.Year - 2000).ToCharArray()[0]);
            symbol = symbol + " " + group;
            return symbol;
        }

        /// <summary>
        /// Maps a one-letter origin code to Origin, with unknown letters giving Origin.None.
        /// GetOriginChar is the exact inverse, so a new code must be added to both.
        /// </summary>
        public static Origin GetOrigin(char origin)
        {
            switch (origin)
            {
                case 'A':
                    return Origin.Accumulate;
                case 'D':
                    return Origin.Principal_Change;
                case 'Q':
                    return Origin.Assign_Send;
                case 'F':
                    return Origin.Assing_Receive;
                case 'R':
                    return Origin.Rolling_Position_Forward;
                case 'T':
                    return Origin.Tripartiate_Receive;
                case 'O':
                    return Origin.On_Screen;
                case 'P':
                    return Origin.Report_Only;
                case 'S':
                    return Origin.Sub_Account_Modification;
                case 'E':
                    return Origin.Option_Exercise;
                case 'B':
                    return Origin.Option_Abandon;
                case 'W':
                    return Origin.Tripartiate_Send;
                case 'L':
                    return Origin.Allocate_Send;
                case 'M':
                    return Origin.Allocate_Receive;
                case 'C':
                    return Origin.Corporate_Action;
                case 'H':
                    return Origin.Sub_Account_Change;
                default:
                    return Origin.None;
            }
        }

        /// <summary>
        /// Inverse of GetOrigin; None and any unlisted value give a space.
        /// </summary>
        public static char GetOriginChar(Origin origin)
        {
            switch (origin)
            {
                case Origin.Accumulate:
                    return 'A';
                case Origin.Principal_Change:
                    return 'D';
                case Origin.Assign_Send:
                    return 'Q';
                case Origin.Assing_Receive:
                    return 'F';
                case Origin.Rolling_Position_Forward:
                    return 'R';
                case Origin.Tripartiate_Receive:
                    return 'T';
                case Origin.On_Screen:
                    return 'O';
                case Origin.Report_Only:
                    return 'P';
                case Origin.Sub_Account_Modification:
                    return 'S';
                case Origin.Option_Exercise:
                    return 'E';
                case Origin.Option_Abandon:
                    return 'B';
                case Origin.Tripartiate_Send:
                    return 'W';
                case Origin.Allocate_Send:
                    return 'L';
                case Origin.Allocate_Receive:
                    return 'M';
                case Origin.Corporate_Action:
                    return 'C';
                case Origin.Sub_Account_Change:
                    return 'H';
                default:
                    return ' ';

            }

        }

        /// <summary>
        /// Should be set before InitSymbolList, because it decides which instruments are added and
        /// whether unknown names yield null in the three-argument GetInstrumentDetails.
        /// </summary>
        public static OrionExchange Exchange
        {
            get
            {
                return exchange;
            }
            set
            {
                exchange = value;
            }
        }

        /// <summary>
        /// Returns null when the instrument table is not set or does not hold the sequence number,
        /// or when the entry is not an Instrument.
        /// </summary>
        public static Instrument GetInstrument(int sequencenumber)
        {
            if (myInstruments != null)
            {
                if (myInstruments.ContainsKey(sequencenumber))
                {
                    return myInstruments[sequencenumber] as Instrument;
                }
            }
            
            return null;
        }
    }
}

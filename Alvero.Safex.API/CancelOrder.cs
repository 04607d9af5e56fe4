/*
 * Describes a cancel-order request made of a symbol, a cancel flag and a buy/sell side. Write
 * emits them in that order, and Read consumes nothing, so no fields are filled from a stream.
 */
namespace Alvero.Safex.API
{
	using System;
	using System.IO;

	public class CancelOrder:IMessage
	{
		private SafexMessageNumber messagenumber;
		public SafexMessageNumber MessageNumber { get { return messagenumber; } set { messagenumber = value; } }

		private string safexsymbol;
		private CancelOrderFlag cancelflag;
		private char buysell;


		public CancelOrder()
		{
			messagenumber = SafexMessageNumber.CancelOrder;
		}



		public string SafexSymbol
		{
			get { return safexsymbol; }
			set { safexsymbol = value; }
		}
		public CancelOrderFlag CancelFlag
		{
			get { return cancelflag; }
			set { cancelflag = value; }
		}

		public char BuySell
		{
			get { return buysell; }
			set { buysell = value; }
		}

		public void Read(System.IO.BinaryReader br)
		{
		}

		public void Write(System.IO.BinaryWriter bw)
		{
			Helper.WriteString(bw, safexsymbol, 20);			
            // Casting to Int16 fixes the flag at two bytes on the wire, whatever the enum's
            // underlying type.
            bw.Write((Int16)cancelflag);
			bw.Write(buysell);

		}
	}
}

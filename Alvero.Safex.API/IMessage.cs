namespace Alvero.Safex.API
{
	using System;
	using System.IO;

	/// <summary>
	/// A message of the exchange's API that writes and reads its own body.
	/// </summary>
	public interface IMessage
	{
		SafexMessageNumber MessageNumber { get; set; }
		void Read(BinaryReader br);
		void Write(BinaryWriter bw);
	}

	/// <summary>
	/// Marks a field that is not part of the message body.
	/// </summary>
	[AttributeUsage(AttributeTargets.Field)]
	public class FieldTransientAttribute : Attribute
	{
	}

	public enum SafexMessageNumber
	{
		CreateClient,
		CancelOrder,
		LogOut
	}

	public enum CancelOrderFlag : short
	{
	}

	public enum OrionExchange
	{
		YieldX
	}

	public enum MarketNumber
	{
		YieldX,
		Agricultural,
		Financial
	}

	public enum InstrumentType
	{
		None,
		CurrencyFuture,
		JBARFuture,
		DividendNeutralFutures,
		SingleStockFuture,
		SpotBasis
	}

	public enum InstrumentClass
	{
		Future,
		Option,
		Spread,
		Split,
		SpotAgri,
		DeltaOption,
		FixedRateDerivative
	}

	public enum Origin
	{
		None,
		Accumulate,
		Principal_Change,
		Assign_Send,
		Assing_Receive,
		Rolling_Position_Forward,
		Tripartiate_Receive,
		On_Screen,
		Report_Only,
		Sub_Account_Modification,
		Option_Exercise,
		Option_Abandon,
		Tripartiate_Send,
		Allocate_Send,
		Allocate_Receive,
		Corporate_Action,
		Sub_Account_Change
	}
}

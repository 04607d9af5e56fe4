namespace Alvero.Safex.API
{
	using System;
	using System.Collections.Generic;

	// The spot and silo types travel as XML through CompressFormatter, so each has a
	// parameterless constructor and public read-write members.

	public enum FileActions
	{
		Add,
		Update,
		Remove,
		Refresh
	}

	public class Country
	{
		public int SequenceNumber { get; set; }
	}

	public class SiloCertificate
	{
		public int SequenceNumber { get; set; }
	}

	public class SiloCertificateGrade
	{
		public int SequenceNumber { get; set; }
	}

	public class SiloCertificateOrigin
	{
		public int SequenceNumber { get; set; }
	}

	public class SiloOwner
	{
		public int SequenceNumber { get; set; }
		public string SiloOwnerCode { get; set; }
	}

	public class SiloLocation
	{
		public int SequenceNumber { get; set; }
		public string SiloLocationCode { get; set; }
		public string SiloLocationName { get; set; }
		public int SiloOwnerSequence { get; set; }
	}

	public class SiloCertificateSpotContract
	{
		public int SequenceNumber { get; set; }
		public string ContractName { get; set; }
		public string LocationCode { get; set; }
		public string GradeCode { get; set; }
		public string CountryOfOrigin { get; set; }
	}

	public class SiloCertificateActiveSpotOrder
	{
		public int SequenceNumber { get; set; }
		public string Principal { get; set; }
	}

	public class SiloCertificateSpotDeal
	{
		public int SequenceNumber { get; set; }
		public string SiloReceiptNumber { get; set; }
		public int Quantity { get; set; }
		public string BuySell { get; set; }
		public string SpotContractName { get; set; }
		public string SiloLocationCode { get; set; }
		public string GradeCode { get; set; }
		public string CountryOfOrigin { get; set; }
		public string InstrumentShortName { get; set; }
		public double DealtPremium { get; set; }
		public string Principal { get; set; }
		public string SubAccount { get; set; }
		public string ExchangeReference { get; set; }
		public string PrincipalAgency { get; set; }
		public string Dealer { get; set; }
		public DateTime TradeDateTime { get; set; }
		public string UserReference { get; set; }
		public string AdditionalUserReference { get; set; }
		public string Reason { get; set; }
		/// <summary>"GRADE OWNER SILO ORIGIN", as GetInstrumentDetails builds it for a spot contract.</summary>
		public string Symbol { get; set; }
	}

	public class SiloCertificatePosition
	{
	}

	public class SiloCertificateCompletedSpotOrder
	{
	}

	public class SiloCertificateSplit
	{
	}

	public class SiloCertificateSpotUnmatchedDeal
	{
	}

	public class PostDeliveryRunDeal
	{
	}

	public class SpotInsertOrder
	{
	}

	/// <summary>Asks for the active spot order with this sequence number to be cancelled.</summary>
	public class SpotSuspendActiveOrder
	{
		public int SequenceNumber { get; set; }
	}

	/// <summary>Splits a spot deal, or assigns it to another principal.</summary>
	public class SpotSplitDeal
	{
		public int SequenceNumber { get; set; }
		public string ContractName { get; set; }
		public int Quantity { get; set; }
		public double Price { get; set; }
		public string Dealer { get; set; }
		public string Principal { get; set; }
		public string SubAccount { get; set; }
		public string UserReference { get; set; }
		public string AdditionalReference { get; set; }
	}

	/// <summary>
	/// A change to a list of spot items: what happened (Action) and to which (Items). It is
	/// enumerable by pattern, not by interface, so that the XML serializer keeps Action.
	/// </summary>
	public class SpotItemsList<T>
	{
		public FileActions Action { get; set; }
		public List<T> Items { get; set; } = new List<T>();

		public List<T>.Enumerator GetEnumerator()
		{
			return Items.GetEnumerator();
		}
	}

	public class SiloCertificateActiveSpotOrdersList : SpotItemsList<SiloCertificateActiveSpotOrder>
	{
	}

	public class SiloCertificateSpotDealsList : SpotItemsList<SiloCertificateSpotDeal>
	{
	}

	public class PriceUpdate
	{
	}

	public class PriceUpdates
	{
	}

	public class Prices
	{
	}

	public class SiloCertificateSpotContractsList : SpotItemsList<SiloCertificateSpotContract>
	{
	}

	public class SiloCertificatePositionsList : SpotItemsList<SiloCertificatePosition>
	{
	}

	public class SiloCertificateCompletedSpotOrdersList : SpotItemsList<SiloCertificateCompletedSpotOrder>
	{
	}

	public class SiloCertificateSpotUnmatchedDealsList : SpotItemsList<SiloCertificateSpotUnmatchedDeal>
	{
	}

	/// <summary>The spot reference data and the member's open spot orders and deals.</summary>
	public class SpotFileMessage
	{
		public List<Country> Countries { get; set; } = new List<Country>();
		public List<SiloCertificateGrade> Grades { get; set; } = new List<SiloCertificateGrade>();
		public List<SiloLocation> Locations { get; set; } = new List<SiloLocation>();
		public List<SiloCertificateOrigin> Origins { get; set; } = new List<SiloCertificateOrigin>();
		public List<SiloOwner> Owners { get; set; } = new List<SiloOwner>();
		public List<SiloCertificate> SiloCertificates { get; set; } = new List<SiloCertificate>();
		public List<SiloCertificateSpotContract> SpotContracts { get; set; } = new List<SiloCertificateSpotContract>();
		public List<SiloCertificateActiveSpotOrder> ActiveSpotOrders { get; set; } = new List<SiloCertificateActiveSpotOrder>();
		public List<SiloCertificateSpotDeal> SpotDeals { get; set; } = new List<SiloCertificateSpotDeal>();
	}

	public class SiloCertificateSpotContracts : Dictionary<int, SiloCertificateSpotContract>
	{
	}

	public class SiloLocations : Dictionary<int, SiloLocation>
	{
	}

	public class SiloOwners : Dictionary<int, SiloOwner>
	{
	}
}

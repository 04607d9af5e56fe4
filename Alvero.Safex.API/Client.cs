/*
 * Models a client record and serializes it to and from a binary stream, with a layout that
 * branches on Helper.Exchange. Read fills the fields in wire order and, at a few fixed points,
 * chooses between the YieldX layout and the one for other exchanges: a bool versus an Int32 after
 * the member code, an extra Int32 before a shorter email field, and different trailing fields.
 * Write follows Read's order and widths up to the staff flag, so the two methods must be changed
 * together. Helper.Exchange must also match the layout the stream was written with. The message
 * number defaults to CreateClient.
 */
namespace Alvero.Safex.API
{
	using System;
	using System.IO;
	using System.Security.Cryptography;


	/// <summary>
	/// Implements IMessage through MessageNumber, Read and Write, and the parameterless constructor
	/// is the only one, so every new instance starts as a CreateClient message.
	/// </summary>
	public class Client : IMessage
	{
		[FieldTransient]
		private SafexMessageNumber messagenumber;
		public SafexMessageNumber MessageNumber { get { return messagenumber; } set { messagenumber = value; } }

		/// <summary>
		/// The three sequence numbers open the record as three Int32s in this order, in both Read
		/// and Write.
		/// </summary>
		private int clientSequenceNumber;
		private int masterClientSequenceNumber;
		private int memberSequenceNumber;
		private string memberCode;
		/// <summary>
		/// On the wire only under YieldX, where it takes the slot that holds CountrySequence for
		/// other exchanges.
		/// </summary>
		private bool isForeignClient;
		private string clientCode;
		private string idNumber;
		private string passportNumber;
		private string vatRegistrationNumber;
		private string clientName;
		private string secondClientName;
		private string postalAddressPostalCode;
		private string physicalAddressPostalCode;
		private string telephoneNumber;
		private string alternateTelephoneNumber;
		private string faxNumber;
		private string physicalAddress;
		private string physicalAddressLine2;
		private string physicalAddressSuburb;
		private string physicalAddressCity;
		private string postalAddress;
		private string postalAddressLine2;
		private string postalAddressSuburb;
		private string postalAddressCity;
		private string emailAddress;

		private string complianceOfficerName;
		private bool discretionaryManaged;
		/// <summary>
		/// Holds year, month and day at indexes 0, 1 and 2, matching the three Int32s on the wire.
		/// It stays null until Read or the DateOfBirth setter runs, and Write needs it non-null.
		/// </summary>
		private int[] dateOfBirth;
		private string bankAccountNumber;
		private int multiplicationFactor;
		private string swiftCode;
		private string companyRegistrationNumber;
		private string incomeTaxNumber;
		private bool isAnUpdate;
		private bool isAnIndividual;
		private string electronicAccountNumber;
		private bool isElectronic;
		private bool proofOfResidenceSupplied;
		private bool proofOfRegistrationSupllied;
		private int[] dateClientLoaded;
		private int[] dateClientVerified;
		private bool isStaffAccount;

		#region YieldX
		/// <summary>
		/// Read assigns these only when Helper.Exchange is YieldX, and Write emits none of them.
		/// </summary>
		private string strateCode;
		private string settlementAgentStrateCode;
		private string settlementReferenceNumber;
		private string fundsAccountNumber;
		private string scripAccountNumber;
		private string fundsAccountBranchCode;
		private string scripAccountBranchCode;
		private string clientType;
		private string industryCode;
		private string tradingRole;
		private bool isExistingStrate;
		private string bDAAccountNumber;

		/// <summary>
		/// Although it sits in the YieldX region, Read sets this only for non-YieldX exchanges,
		/// right after the staff flag.
		/// </summary>
		private bool clearingMemberCanChangeMarginMultiplier;
		#endregion YieldX

		/// <summary>
		/// CountrySequence and IdClientGlobalMarket are read and written only for non-YieldX
		/// exchanges. IsBeneficialInterestAccount is read only for non-YieldX, and the last three
		/// only under YieldX; Write emits none of those four.
		/// </summary>
		public int CountrySequence { get; set; }
		public int IdClientGlobalMarket { get; set; }
		public bool IsBeneficialInterestAccount { get; set; }
		public bool CanTradeDerivatives { get; set; }
		public bool IsProfessionalClient { get; set; }
		public bool IsShariah { get; set; }



		/// <summary>
		/// The number stays CreateClient even when IsAnUpdate is true, unless a caller assigns
		/// MessageNumber.
		/// </summary>
		public Client()
		{
			messagenumber = SafexMessageNumber.CreateClient;
		}

		public int ClientSequenceNumber { get { return clientSequenceNumber; } set { clientSequenceNumber = value; } }
		public int MasterClientSequenceNumber { get { return masterClientSequenceNumber; } set { masterClientSequenceNumber = value; } }
		public int MemberSequenceNumber { get { return memberSequenceNumber; } set { memberSequenceNumber = value; } }
		public string MemberCode { get { return memberCode; } set { memberCode = value; } }
		public bool IsForeignClient { get { return isForeignClient; } set { isForeignClient = value; } }
		public string ClientCode { get { return clientCode; } set { clientCode = value; } }
		public string IdNumber { get { return idNumber; } set { idNumber = value; } }
		public string PassportNumber { get { return passportNumber; } set { passportNumber = value; } }
		public string VatRegistrationNumber { get { return vatRegistrationNumber; } set { vatRegistrationNumber = value; } }
		public string ClientName { get { return clientName; } set { clientName = value; } }
		public string SecondClientName { get { return secondClientName; } set { secondClientName = value; } }
		public string PostalAddressPostalCode { get { return postalAddressPostalCode; } set { postalAddressPostalCode = value; } }
		public string PhysicalAddressPostalCode { get { return physicalAddressPostalCode; } set { physicalAddressPostalCode = value; } }
		public string TelephoneNumber { get { return telephoneNumber; } set { telephoneNumber = value; } }
		public string AlternateTelephoneNumber { get { return alternateTelephoneNumber; } set { alternateTelephoneNumber = value; } }
		public string FaxNumber { get { return faxNumber; } set { faxNumber = value; } }
		public string PhysicalAddress { get { return physicalAddress; } set { physicalAddress = value; } }
		public string PhysicalAddressLine2 { get { return physicalAddressLine2; } set { physicalAddressLine2 = value; } }
		public string PhysicalAddressSuburb { get { return physicalAddressSuburb; } set { physicalAddressSuburb = value; } }
		public string PhysicalAddressCity { get { return physicalAddressCity; } set { physicalAddressCity = value; } }
		public string PostalAddress { get { return postalAddress; } set { postalAddress = value; } }
		public string PostalAddressLine2 { get { return postalAddressLine2; } set { postalAddressLine2 = value; } }
		public string PostalAddressSuburb { get { return postalAddressSuburb; } set { postalAddressSuburb = value; } }
		public string PostalAddressCity { get { return postalAddressCity; } set { postalAddressCity = value; } }
		public string EmailAddress { get { return emailAddress; } set { emailAddress = value; } }
		public string ComplianceOfficerName { get { return complianceOfficerName; } set { complianceOfficerName = value; } }
		public bool DiscretionaryManaged { get { return discretionaryManaged; } set { discretionaryManaged = value; } }
		/// <summary>
		/// The getter builds a DateTime from the stored parts. It throws NullReferenceException
		/// before any date is set, and ArgumentOutOfRangeException when the parts are out of range,
		/// such as all zeros read from the wire. The setter keeps only the date, drops the time of
		/// day and replaces the array rather than editing it.
		/// </summary>
		public DateTime DateOfBirth
		{
			get { return new DateTime(dateOfBirth[0], dateOfBirth[1], dateOfBirth[2]); }
			set
			{
				dateOfBirth = new int[3];
				dateOfBirth[0] = value.Year;
				dateOfBirth[1] = value.Month;
				dateOfBirth[2] = value.Day;
			}
		}
		public string BankAccountNumber { get { return bankAccountNumber; } set { bankAccountNumber = value; } }
		public int MultiplicationFactor { get { return multiplicationFactor; } set { multiplicationFactor = value; } }
		public string SwiftCode { get { return swiftCode; } set { swiftCode = value; } }
		public string CompanyRegistrationNumber { get { return companyRegistrationNumber; } set { companyRegistrationNumber = value; } }
		public string IncomeTaxNumber { get { return incomeTaxNumber; } set { incomeTaxNumber = value; } }
		public bool IsAnUpdate { get { return isAnUpdate; } set { isAnUpdate = value; } }
		public bool IsAnIndividual { get { return isAnIndividual; } set { isAnIndividual = value; } }
		public string ElectronicAccountNumber { get { return electronicAccountNumber; } set { electronicAccountNumber = value; } }
		public bool IsElectronic { get { return isElectronic; } set { isElectronic = value; } }
		public bool ProofOfResidenceSupplied { get { return proofOfResidenceSupplied; } set { proofOfResidenceSupplied = value; } }
		public bool ProofOfRegistrationSupllied { get { return proofOfRegistrationSupllied; } set { proofOfRegistrationSupllied = value; } }
		/// <summary>
		/// These arrays are returned and stored by reference, so callers share them with the
		/// instance.
		/// </summary>
		public int[] DateClientLoaded { get { return dateClientLoaded; } set { dateClientLoaded = value; } }
		public int[] DateClientVerified { get { return dateClientVerified; } set { dateClientVerified = value; } }
		public bool IsStaffAccount { get { return isStaffAccount; } set { isStaffAccount = value; } }
		public string StrateCode { get { return strateCode; } set { strateCode = value; } }
		public string SettlementAgentStrateCode { get { return settlementAgentStrateCode; } set { settlementAgentStrateCode = value; } }
		public string SettlementReferenceNumber { get { return settlementReferenceNumber; } set { settlementReferenceNumber = value; } }
		public string FundsAccountNumber { get { return fundsAccountNumber; } set { fundsAccountNumber = value; } }
		public string ScripAccountNumber { get { return scripAccountNumber; } set { scripAccountNumber = value; } }
		public string FundsAccountBranchCode { get { return fundsAccountBranchCode; } set { fundsAccountBranchCode = value; } }
		public string ScripAccountBranchCode { get { return scripAccountBranchCode; } set { scripAccountBranchCode = value; } }
		public string ClientType { get { return clientType; } set { clientType = value; } }
		public string IndustryCode { get { return industryCode; } set { industryCode = value; } }
		public string TradingRole { get { return tradingRole; } set { tradingRole = value; } }
		public bool IsExistingStrate { get { return isExistingStrate; } set { isExistingStrate = value; } }
		public string BDAAccountNumber { get { return bDAAccountNumber; } set { bDAAccountNumber = value; } }
		public bool ClearingMemberCanChangeMarginMultiplier { get { return clearingMemberCanChangeMarginMultiplier; } set { clearingMemberCanChangeMarginMultiplier = value; } }

		#region IMessage Members
		/// <summary>
		/// Fields are consumed strictly in wire order, and any width or order change here must be
		/// repeated in Write, which passes the same widths in the same sequence. Helper.Exchange is
		/// checked at each branch, so it must not change during the call.
		/// </summary>
		public void Read( System.IO.BinaryReader br )
		{
			clientSequenceNumber = br.ReadInt32();
			masterClientSequenceNumber = br.ReadInt32();
			memberSequenceNumber = br.ReadInt32();
			memberCode = Helper.ReadString( br, 6 );
			// This branch changes the width of the slot: a four-byte Int32 for other exchanges
			// against a one-byte bool for YieldX. Every later offset therefore differs between the
			// two layouts.
			if ( Helper.Exchange != OrionExchange.YieldX )
				CountrySequence = br.ReadInt32();
			else
				isForeignClient = br.ReadBoolean();

			clientCode = Helper.ReadString( br, 7 );
			// Eight bytes after the client code are skipped unread, and Write fills the same gap
			// with zeros.
			br.ReadBytes( 8 );
			idNumber = Helper.ReadString( br, 15 );
			passportNumber = Helper.ReadString( br, 15 );
			vatRegistrationNumber = Helper.ReadString( br, 51 );
			clientName = Helper.ReadString( br, 51 );
			secondClientName = Helper.ReadString( br, 53 );
			postalAddressPostalCode = Helper.ReadString( br, 11 );
			physicalAddressPostalCode = Helper.ReadString( br, 11 );
			telephoneNumber = Helper.ReadString( br, 25 );
			alternateTelephoneNumber = Helper.ReadString( br, 25 );
			faxNumber = Helper.ReadString( br, 25 );
			physicalAddress = Helper.ReadString( br, 51 );
			physicalAddressLine2 = Helper.ReadString( br, 51 );
			physicalAddressSuburb = Helper.ReadString( br, 21 );
			physicalAddressCity = Helper.ReadString( br, 31 );
			postalAddress = Helper.ReadString( br, 51 );
			postalAddressLine2 = Helper.ReadString( br, 51 );
			postalAddressSuburb = Helper.ReadString( br, 21 );
			postalAddressCity = Helper.ReadString( br, 31 );
			// For other exchanges an Int32 comes before a 47-wide email, against a 51-wide email
			// under YieldX; 4 + 47 = 51.
			if ( Helper.Exchange != OrionExchange.YieldX )
			{
				IdClientGlobalMarket = br.ReadInt32();
				emailAddress = Helper.ReadString( br, 47 );
			}
			else
			{
				emailAddress = Helper.ReadString( br, 51 );
			}
			complianceOfficerName = Helper.ReadString( br, 51 );
			discretionaryManaged = br.ReadBoolean();

			// Year, month and day arrive as three separate Int32s and are not checked here, so a
			// bad date fails only later, when DateOfBirth is read.
			dateOfBirth = new int[3];
			dateOfBirth[0] = br.ReadInt32();
			dateOfBirth[1] = br.ReadInt32();
			dateOfBirth[2] = br.ReadInt32();

			bankAccountNumber = Helper.ReadString( br, 19 );
			multiplicationFactor = br.ReadInt32();
			swiftCode = Helper.ReadString( br, 13 );
			companyRegistrationNumber = Helper.ReadString( br, 21 );
			incomeTaxNumber = Helper.ReadString( br, 21 );
			isAnUpdate = br.ReadBoolean();
			isAnIndividual = br.ReadBoolean();
			electronicAccountNumber = Helper.ReadString( br, 30 );
			isElectronic = br.ReadBoolean();
			proofOfResidenceSupplied = br.ReadBoolean();
			proofOfRegistrationSupllied = br.ReadBoolean();
			// Twenty-four bytes between the proof flags and the staff flag are skipped, and Write
			// pads the same span with zeros.
			br.ReadBytes( 24 );
			isStaffAccount = br.ReadBoolean();
			// The two conditions exclude each other, so exactly one branch runs: two bools for
			// other exchanges, or the YieldX block below.
			if ( Helper.Exchange != OrionExchange.YieldX )
			{
				clearingMemberCanChangeMarginMultiplier = br.ReadBoolean();
				IsBeneficialInterestAccount = br.ReadBoolean();
			}
			if ( Helper.Exchange == OrionExchange.YieldX )
			{
				// Under YieldX the Strate codes, account numbers, branch codes and role strings
				// come in this fixed order, followed by the flags.
				strateCode = Helper.ReadString( br, 9 );
				settlementAgentStrateCode = Helper.ReadString( br, 9 );
                fundsAccountNumber = Helper.ReadString( br, 19 );
				scripAccountNumber = Helper.ReadString( br, 19 );
				fundsAccountBranchCode = Helper.ReadString( br, 9 );
				scripAccountBranchCode = Helper.ReadString( br, 9 );
				clientType = Helper.ReadString( br, 3 );
				industryCode = Helper.ReadString( br, 11 );
				tradingRole = Helper.ReadString( br, 3 );
				CanTradeDerivatives = br.ReadBoolean();
				isExistingStrate = br.ReadBoolean();
				// One byte between the Strate flag and the BDA account number is read and
				// discarded.
				br.ReadByte();
				bDAAccountNumber = Helper.ReadString( br, 11 );
				IsProfessionalClient = br.ReadBoolean();
				IsShariah = br.ReadBoolean();
			}
		}

		/// <summary>
		/// Writes the country sequence or the foreign-client flag, and the email region, as
		/// Helper.Exchange requires, and stops after the staff flag without any trailing
		/// exchange-specific fields.
		/// </summary>
		public void Write( System.IO.BinaryWriter bw )
		{
			bw.Write( clientSequenceNumber );
			bw.Write( masterClientSequenceNumber );
			bw.Write( memberSequenceNumber );
			Helper.WriteString( bw, memberCode, 6 );
			// The slot after the member code must use the same branch as Read: CountrySequence as
			// an Int32, or under YieldX the IsForeignClient bool.
			if ( Helper.Exchange != OrionExchange.YieldX )
				bw.Write( CountrySequence );
			else
				bw.Write( IsForeignClient );
			Helper.WriteString( bw, clientCode, 7 );
			// Eight zero bytes fill the gap Read skips after the client code.
			bw.Write( new byte[8] );
			Helper.WriteString( bw, idNumber, 15 );
			Helper.WriteString( bw, passportNumber, 15 );
			Helper.WriteString( bw, vatRegistrationNumber, 51 );
			Helper.WriteString( bw, clientName, 51 );
			Helper.WriteString( bw, secondClientName, 53 );
			Helper.WriteString( bw, postalAddressPostalCode, 11 );
			Helper.WriteString( bw, physicalAddressPostalCode, 11 );
			Helper.WriteString( bw, telephoneNumber, 25 );
			Helper.WriteString( bw, alternateTelephoneNumber, 25 );
			Helper.WriteString( bw, faxNumber, 25 );
			Helper.WriteString( bw, physicalAddress, 51 );
			Helper.WriteString( bw, physicalAddressLine2, 51 );
			Helper.WriteString( bw, physicalAddressSuburb, 21 );
			Helper.WriteString( bw, physicalAddressCity, 31 );
			Helper.WriteString( bw, postalAddress, 51 );
			Helper.WriteString( bw, postalAddressLine2, 51 );
			Helper.WriteString( bw, postalAddressSuburb, 21 );
			Helper.WriteString( bw, postalAddressCity, 31 );
			if ( Helper.Exchange != OrionExchange.YieldX )
			{
				bw.Write( IdClientGlobalMarket );
				Helper.WriteString( bw, emailAddress, 47 );
			}
			else
				Helper.WriteString( bw, emailAddress, 51 );

			Helper.WriteString( bw, complianceOfficerName, 51 );
			bw.Write( discretionaryManaged );

			// Throws NullReferenceException if dateOfBirth was never set by Read or the
			// DateOfBirth setter. The three parts go out as year, month and day.
			bw.Write( dateOfBirth[0] );
			bw.Write( dateOfBirth[1] );
			bw.Write( dateOfBirth[2] );

			Helper.WriteString( bw, bankAccountNumber, 19 );
			bw.Write( multiplicationFactor );
			Helper.WriteString( bw, swiftCode, 13 );
			Helper.WriteString( bw, companyRegistrationNumber, 21 );
			Helper.WriteString( bw, incomeTaxNumber, 21 );
			bw.Write( isAnUpdate );
			bw.Write( isAnIndividual );
			Helper.WriteString( bw, electronicAccountNumber, 30 );
			bw.Write( isElectronic );
			bw.Write( proofOfResidenceSupplied );
			bw.Write( proofOfRegistrationSupllied );
			// Twenty-four zero bytes fill the span Read skips before the staff flag.
			bw.Write( new byte[24] );
			bw.Write( isStaffAccount );
		}
		#endregion
	}
}

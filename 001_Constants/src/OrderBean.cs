/*
 * Supplies forty-two order record keys, covering ids and tokens, instrument details, volumes and
 * prices, side, status and indicator flags, validity, book type, source, row state, remarks and
 * log time. All are static fields, so each read sees the current value, not a compiled-in
 * constant.
 */
using System;

namespace Constants
{
    /// <summary>
    /// Field names of an order record, as the order servlets and the local order table use them
    /// (the same names CashOrderEntry writes in its TCP order text).
    /// </summary>
    public class OrderBean
    {
        public static String f_Id = "OEID";
        public static String f_TransactionCode = "OETransactionCode";
        public static String f_OrderNumber = "OEOrderNumber";
        /// <summary>
        /// Three separate token keys follow: a general one and one each for NSE and BSE.
        /// </summary>
        public static String f_Token = "OEToken";
        public static String f_NseToken = "OENSEToken";
        public static String f_BseToken = "OEBSEToken";
        public static String f_Destination = "OEDestination";
        public static String f_Market = "OEMarket";
        public static String f_Segment = "OESegment";
        public static String f_Symbol = "OESymbol";
        public static String f_Series = "OESeries";
        public static String f_Name = "OEName";
        public static String f_InstrumentType = "OEInstrumentType";
        public static String f_ExpiryDate = "OEExpiryDate";
        public static String f_StrikePrice = "OEStrikePrice";
        public static String f_OptionType = "OEOptionType";
        public static String f_Volume = "OEVolume";
        public static String f_Price = "OEPrice";
        public static String f_TriggerPrice = "OETriggerPrice";
        public static String f_DisclosedVolume = "OEDisclosedVolume";
        /// <summary>
        /// Remaining volumes have their own keys, distinct from the entered volume and disclosed
        /// volume keys above.
        /// </summary>
        public static String f_VolumeRemaining = "OEVolumeRemaining";
        public static String f_DisclosedVolumeRemaining = "OEDisclosedVolumeRemaining";
        public static String f_BuySellIndicator = "OEBuySellIndicator";
        public static String f_AlphaChar = "OEAlphaChar";
        public static String f_ActualApproverId = "OEActualApproverId";
        /// <summary>
        /// OEAdminUSID ends in upper-case USID while most keys are mixed case, so match the text
        /// exactly.
        /// </summary>
        public static String f_AdminUsId = "OEAdminUSID";
        public static String f_Status = "OEStatus";
        public static String f_ProClientIndicator = "OEProClientIndicator";
        public static String f_ParticipantType = "OEParticipantType";
        public static String f_IntuitionalClient = "OEIntuitionalClient";
        public static String f_GoodTillDate = "OEGoodTillDate";
        public static String f_BookType = "OEBookType";
        public static String f_Group = "OEGroup";
        public static String f_Source = "OESource";
        /// <summary>
        /// This row state key is mixed case, unlike the upper-case row state keys of the market
        /// watch and message records.
        /// </summary>
        public static String f_RowState = "OERowState";
        public static String f_Field1 = "OEField1";
        /// <summary>
        /// The key text reads OEFiled3, not OEField3; use this constant rather than typing the key.
        /// </summary>
        public static String f_Field3 = "OEFiled3";
        public static String f_Remarks = "OERemarks";
        public static String f_Settlor = "OESettlor";
        /// <summary>
        /// This is the only key here without the OE prefix.
        /// </summary>
        public static String f_USBackOfficeId = "USBackOfficeId";
        public static String f_LogTime = "OELogTime";
        public static String f_Identifier = "OEIdentifier";
    }
}

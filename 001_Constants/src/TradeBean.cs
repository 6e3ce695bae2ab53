/*
 * Names fourteen trade record fields, from trade and order numbers through token, source, segment,
 * market and instrument details to side and book type, all with the TR prefix.
 */
using System;

namespace Constants
{
    /// <summary>
    /// Field names of a trade record (trade list filters and the local trade table).
    /// </summary>
    public class TradeBean
    {
        public static String f_Number = "TRNumber";
        public static String f_OrderNumber = "TROrderNumber";
        /// <summary>
        /// TRUSID is fully upper case, unlike the other keys.
        /// </summary>
        public static String f_UsId = "TRUSID";
        public static String f_Token = "TRToken";
        public static String f_Source = "TRSource";
        public static String f_Segment = "TRSegment";
        public static String f_Market = "TRMarket";
        public static String f_Symbol = "TRSymbol";
        public static String f_Series = "TRSeries";
        public static String f_InstrumentType = "TRInstrumentType";
        public static String f_OptionType = "TROptionType";
        public static String f_ExpiryDate = "TRExpiryDate";
        /// <summary>
        /// The member name has a lower-case i; refer to it exactly as f_BuySellindicator.
        /// </summary>
        public static String f_BuySellindicator = "TRBuySellIndicator";
        public static String f_BookType = "TRBookType";
    }
}

using System;

namespace Constants
{
    /// <summary>
    /// Separators, formats and the transaction codes carried in field 1 of order and trade
    /// broadcasts (also used in SQL IN lists, so they are plain numbers).
    /// </summary>
    public class StockConstants
    {
        public static String COLUMNSEPARATOR = "|";
        public static String EXPIRY_DATE_FORMAT = "dd-MMM-yyyy";
        public static String ORDER_ENTRY_CONFIRMATION = "2073";
        public static String ORDER_MODIFICATION_CONFIRMATION = "2074";
        public static String ORDER_CANCELLATION_CONFIRMATION = "2075";
        public static String ORDER_PRICE_CONFIRMATION = "2012";
        public static String ORDER_MIRAGE = "2076";
        public static String TRADE_CONFIRMATION = "2222";
        public static String ON_STOP_NOTIFICATION = "2212";
    }
}

using System;

namespace Constants
{
    /// <summary>
    /// Order servlets and order request keys.
    /// </summary>
    public class OrderConstants
    {
        public static String URL_ADD_ORDER = "AddOrder";
        public static String URL_ADD_SOR_ORDER = "AddSOROrder";
        public static String URL_EDIT_ORDER = "EditOrder";
        public static String URL_LIST_ORDER = "ListOrders";
        public static String URL_LIST_TRADE = "ListTrades";
        public static String URL_LIST_AUCTION = "ListAuctions";
        public static String URL_LIST_BHAVCOPY = "ListBhavCopy";
        public static String URL_UPLOAD_BULK_ORDERS = "UploadBulkOrders";
        // IOC is compared with the upper-cased validity combo text, so it stays upper case.
        public static String PARAMORDERIOC = "IOC";
        public static String PARAMORDERGTC = "GTC";
        public static String PARAMBULKORDERMODE = "bulkordermode";
        public static String PARAMBULKORDERMODERELEASE = "RELEASE";
    }
}

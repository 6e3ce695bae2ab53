/*
 * Collects order-related constants: two OE-prefixed column names, a parameter count, servlet names
 * for adding, editing, deleting and cancelling orders, and two numeric transaction codes. All
 * members are static, and the constructor does nothing.
 */
using System;


namespace Constants
{
    public class Orders
    {
        public Orders()
        {
        }
        public static String SERVLET_NAME_PRE_EDIT_ORDER = "PreEditOrder";
        public static String OE_ID = "OEID";
        public static String OE_TRANSCODE = "OETransactionCode";
        /// <summary>
        /// A plain literal not derived from anything in this class. It has to be kept in step with
        /// the order parameters by hand.
        /// </summary>
        public static Int32 NUMBER_OF_ORDER_PARAMETERS = 82;
        public static String SERVLET_NAME_ADD_ORDER = "AddOrder";
        public static String SERVLET_NAME_EDIT_ORDER = "EditOrder";
        public static String SERVLET_NAME_DELETE_ORDER = "DeleteOrder";
        public static String SERVLET_NAME_DELETE_UNSENTORDER = "CancelUnsentOrders";
        /// <summary>
        /// These codes are integers, unlike the string column name held in OE_TRANSCODE. Comparing
        /// them against that column's value needs a numeric conversion.
        /// </summary>
        public static Int32 ORDER_MODIFICATION_TRANSCODE = 2040;
        public static Int32 ORDER_CANCELLATION_TRANSCODE = 2070;
        public static String SERVLET_NAME_ADMINDELETE_ORDER = "AdminDeleteOrder";
        public static String SERVLET_NAME_ADMINSQUAREOFF_ORDER = "AdminSquareOff";
        public static String SERVLET_NAME_ARBITRAGE_ORDER_ENTRY = "ArbitrageOrderEntry";
    }
}

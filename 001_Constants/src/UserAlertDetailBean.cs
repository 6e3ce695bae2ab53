/*
 * Defines the keys and codes of a user alert detail record: its field keys, then price types,
 * comparison types and value types. Price types and comparisons each pair display text with an
 * Int32 id. Value types have ids only. The keys f_PriceType, f_Type and f_ValueType match these
 * three code groups by name.
 */
using System;

namespace Constants
{
    /// <summary>
    /// User alert detail records: field names, price type, comparison type and value type codes
    /// (each code comes as display text and as its id, the *_VALUE member).
    /// </summary>
    public class UserAlertDetailBean
    {
        public static String f_Count = "UADCount";
        public static String f_PriceType = "UADPriceType";
        public static String f_Type = "UADType";
        public static String f_Value = "UADValue";
        public static String f_ValueType = "UADValueType";
        public static String PRICETYPE_LTP = "LTP";
        public static String PRICETYPE_LTPCHANGE = "LTP Change";
        public static String PRICETYPE_MBPBUY = "MBP Buy";
        public static String PRICETYPE_MBPSELL = "MBP Sell";
        public static String PRICETYPE_TRADEVOLUME = "Trade Volume";
        public static String PRICETYPE_TRADEVOLUMEVALUE = "Trade Volume Value";
        public static String PRICETYPE_LOWERCIRCUIT = "Lower Circuit";
        public static String PRICETYPE_UPPERCIRCUIT = "Upper Circuit";
        public static String PRICETYPE_INDEX = "Index";
        public static String PRICETYPE_INDEXCHANGE = "Index Change";
        public static String PRICETYPE_ARBITRAG = "Arbitrage";
        /// <summary>
        /// The ids run from 1 to 11 in the same order as the display strings above, so
        /// PRICETYPE_INDEX, the ninth string, pairs with 9.
        /// </summary>
        public static Int32 PRICETYPE_LTP_VALUE = 1;
        public static Int32 PRICETYPE_LTPCHANGE_VALUE = 2;
        public static Int32 PRICETYPE_MBPBUY_VALUE = 3;
        public static Int32 PRICETYPE_MBPSELL_VALUE = 4;
        public static Int32 PRICETYPE_TRADEVOLUME_VALUE = 5;
        public static Int32 PRICETYPE_TRADEVOLUMEVALUE_VALUE = 6;
        public static Int32 PRICETYPE_LOWERCIRCUIT_VALUE = 7;
        public static Int32 PRICETYPE_UPPERCIRCUIT_VALUE = 8;
        public static Int32 PRICETYPE_INDEX_VALUE = 9;
        public static Int32 PRICETYPE_INDEXCHANGE_VALUE = 10;
        public static Int32 PRICETYPE_ARBITRAG_VALUE = 11;
        /// <summary>
        /// Ids 12 to 14 have no display string of their own. By name they are percentage forms of
        /// LTP change, index change and arbitrage, whose base ids are 2, 10 and 11.
        /// </summary>
        public static Int32 PRICETYPE_LTPCHANGE_PERCENTAGE_VALUE = 12;
        public static Int32 PRICETYPE_INDEXCHANGE_PERCENTAGE_VALUE = 13;
        public static Int32 PRICETYPE_ARBITRAG_PERCENTAGE_VALUE = 14;
        public static String TYPE_GREATER_EQUAL = ">=";
        public static String TYPE_LESS_EQUAL = "<=";
        public static String TYPE_EQUAL = "=";
        /// <summary>
        /// The comparison ids follow the order of the operator strings: &gt;= is 1, &lt;= is 2 and
        /// = is 3. Every group in this class starts at 1, so 0 matches no code here.
        /// </summary>
        public static Int32 TYPE_GREATER_EQUAL_VALUE = 1;
        public static Int32 TYPE_LESS_EQUAL_VALUE = 2;
        public static Int32 TYPE_EQUAL_VALUE = 3;
        /// <summary>
        /// The value type ids 1 and 2 are also ids in the price and comparison groups, so a bare
        /// number means something only together with the key it was read from.
        /// </summary>
        public static Int32 VALUE_TYPE_AMOUNT = 1;
        public static Int32 VALUE_TYPE_PERCENTAGE = 2;
    }
}

/*
 * Names the sixteen fields of a market watch header record, from its id and name through segment,
 * format, leg count and type to four numbered generic fields, the row state and three sort
 * settings.
 */
using System;

namespace Constants
{
    /// <summary>
    /// Field names of a market watch header record.
    /// </summary>
    public class MarketWatchBean
    {
        public static String f_Id = "MWID";
        public static String f_UsId = "MWUSID";
        public static String f_Name = "MWName";
        public static String f_SegmentId = "MWSegmentId";
        public static String f_Format = "MWFormat";
        public static String f_NoOfLegs = "MWNoOfLegs";
        public static String f_Type = "MWType";
        public static String f_Admin = "MWAdmin";
        /// <summary>
        /// The numbered field keys are upper case (MWFIELD1, not MWField1), so write them exactly.
        /// </summary>
        public static String f_Field1 = "MWFIELD1";
        public static String f_Field2 = "MWFIELD2";
        public static String f_Field3 = "MWFIELD3";
        public static String f_Field4 = "MWFIELD4";
        public static String f_RowState = "MWROWSTATE";
        public static String f_SortType = "MWSortType";
        public static String f_SortOrder = "MWSortOrder";
        public static String f_SortFrequency = "MWSortFrequency";
    }
}

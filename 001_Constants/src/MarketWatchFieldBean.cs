using System;

namespace Constants
{
    /// <summary>
    /// Field names of a market watch column record; callers append the row number.
    /// </summary>
    public class MarketWatchFieldBean
    {
        public static String f_Id = "MFID";
        public static String f_FieldId = "MFFieldId";
        public static String f_LegId = "MFLegId";
        public static String f_FMId = "MFFMID";
        public static String f_Position = "MFPosition";
        public static String f_Field1 = "MFFIELD1";
        public static String f_Field2 = "MFFIELD2";
        public static String f_Field3 = "MFFIELD3";
        public static String f_Field4 = "MFFIELD4";
        public static String f_RowState = "MFROWSTATE";
        public static String f_SortOrder = "MFSortOrder";
        public static String f_SortSequence = "MFSortSequence";
    }
}

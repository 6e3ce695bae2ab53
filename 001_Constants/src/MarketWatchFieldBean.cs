/*
 * Names the twelve fields of one market watch column record, all prefixed MWF: four id keys, its
 * position, four numbered generic fields, the row state and two sort settings.
 */
using System;

namespace Constants
{
    /// <summary>
    /// Field names of a market watch column record; callers append the row number.
    /// </summary>
    public class MarketWatchFieldBean
    {
        public static String f_Id = "MWFID";
        public static String f_FieldId = "MWFFieldId";
        public static String f_LegId = "MWFLegId";
        public static String f_FMId = "MWFFMID";
        public static String f_Position = "MWFPosition";
        public static String f_Field1 = "MWFFIELD1";
        public static String f_Field2 = "MWFFIELD2";
        public static String f_Field3 = "MWFFIELD3";
        public static String f_Field4 = "MWFFIELD4";
        /// <summary>
        /// Differs from the header row state key only by the F.
        /// </summary>
        public static String f_RowState = "MWFROWSTATE";
        public static String f_SortOrder = "MWFSortOrder";
        public static String f_SortSequence = "MWFSortSequence";
    }
}

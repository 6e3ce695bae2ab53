/*
 * Lists the field keys of a user screen field record, all with the USF prefix, and a count of how
 * many keys there are.
 */
using System;

namespace Constants
{
    /// <summary>
    /// Field names of a user screen field record (column choice per user and screen).
    /// </summary>
    public class UserScreenFieldBean
    {
        public static String f_Id = "USFID";
        public static String f_UsId = "USFUSID";
        public static String f_ModeId = "USFModeId";
        public static String f_ScrId = "USFSCRID";
        public static String f_SfId = "USFSFID";
        public static String f_Position = "USFPosition";
        public static String f_CreatedBy = "USFCreatedBy";
        public static String f_CreatedAt = "USFCreatedAt";
        public static String f_LastUpdatedBy = "USFLastUpdatedBy";
        public static String f_LastUpdatedAt = "USFLastUpdatedAt";
        public static String f_Field1 = "USFFIELD1";
        public static String f_Field2 = "USFFIELD2";
        public static String f_Field3 = "USFFIELD3";
        public static String f_Field4 = "USFFIELD4";
        public static String f_RowState = "USFROWSTATE";
        /// <summary>
        /// Fifteen is the number of field keys above, from f_Id through f_RowState. Adding or
        /// removing a key means changing this count to match.
        /// </summary>
        public static Int32 NUMBER_OF_USERSCREENFIELD_PARAMETERS = 15;
    }
}

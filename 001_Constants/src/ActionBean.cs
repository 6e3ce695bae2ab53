/*
 * Holds the AC-prefixed column names of the action table as public static strings, plus a
 * parameter count and the servlet name for fetching actions. Nothing is computed, and an instance
 * carries no state.
 */
using System;

namespace Constants
{
    public class ActionBean
    {
        public ActionBean()
        {

        }
        public static String f_Id = "ACID";
        public static String f_Name = "ACName";
        public static String f_Type = "ACType";
        public static String f_CreatedAt = "ACCREATEDAT";
        public static String f_CreatedBy = "ACCREATEDBY";
        public static String f_LastUpdatedAt = "ACLASTUPDATEDAT";
        public static String f_LastUpdatedBy = "ACLASTUPDATEDBY";
        public static String f_Field1 = "ACFIELD1";
        public static String f_Field2 = "ACFIELD2";
        public static String f_Field3 = "ACFIELD3";
        public static String f_Field4 = "ACFIELD4";
        public static String f_RowState = "ACROWSTATE";
        /// <summary>
        /// Equals the twelve column names declared above. Adding or removing a column name means
        /// changing this literal by hand.
        /// </summary>
        public static int NUMBER_OF_ACTION_PARAMETERS = 12;
        public static String SERVLET_GET_ACTIONS = "GetActions";
    }
}

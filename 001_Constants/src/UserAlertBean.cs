/*
 * Names the six user alert servlets and the field keys of an alert record, as static strings.
 * Besides add, edit, list and delete, the servlet set has separate pre-add and pre-edit steps,
 * each with its own name.
 */
using System;

namespace Constants
{
    /// <summary>
    /// User alert servlets and record field names.
    /// </summary>
    public class UserAlertBean
    {
        public static String SERVLET_LIST_USERALERTS = "ListUserAlerts";
        public static String SERVLET_PREADD_USERALERT = "PreAddUserAlert";
        public static String SERVLET_PREEDIT_USERALERT = "PreEditUserAlert";
        public static String SERVLET_ADD_USERALERT = "AddUserAlert";
        public static String SERVLET_EDIT_USERALERT = "EditUserAlert";
        public static String SERVLET_DELETE_USERALERT = "DeleteUserAlert";
        /// <summary>
        /// Alert keys use the UA prefix and detail keys in UserAlertDetailBean use UAD, so f_Value
        /// here (UAValue) and the detail f_Value (UADValue) never collide.
        /// </summary>
        public static String f_Id = "UAID";
        public static String f_Symbol = "UASymbol";
        public static String f_InstrumentName = "UAInstrumentName";
        public static String f_ExpiryDate = "UAExpiryDate";
        public static String f_StrikePrice = "UAStrikePrice";
        public static String f_OptionType = "UAOptionType";
        public static String f_IndexName = "UAIndexName";
        public static String f_Value = "UAValue";
    }
}

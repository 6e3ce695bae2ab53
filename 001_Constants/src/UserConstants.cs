/*
 * Collects user-related servlet names, URL names and request parameter keys as static strings.
 */
using System;

namespace Constants
{
    /// <summary>
    /// User servlets and request keys.
    /// </summary>
    public class UserConstants
    {
        /// <summary>
        /// This has the same text as UserBean.f_LoginId, so both name one request key.
        /// </summary>
        public static String PARAMLoginID = "USLoginId";
        public static String SERVLET_ForgotPassword = "ForgotPassword";
        public static String URL_LIST_USER_STOCKS = "ListUserStocks";
        public static String PARAMUSERBACKOFFICEID = "userbackofficeid";
        public static String URL_ADD_Formula = "AddFormula";
        public static String URL_EDIT_FORMULA = "EditFormula";
        public static String URL_PRE_EDIT_Formula = "PreEditFormula";
    }
}

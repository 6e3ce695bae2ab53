/*
 * Names the two password-change requests, ordinary and transaction, and the keys for the old, new
 * and confirmed password plus a user flag, all as public static strings.
 */
using System;

namespace Constants
{
    /// <summary>
    /// Change password servlets and request keys.
    /// </summary>
    public class ChangePassword
    {
        public static String SERVLET_NAME_PASSWORD = "ChangePassword";
        public static String SERVLET_NAME_TRANS_PASSWORD = "ChangeTransactionPassword";
        public static String OLD_PASSWORD = "OldPassword";
        public static String NEW_PASSWORD = "NewPassword";
        public static String CONFIRM_PASSWORD = "ConfirmPassword";
        public static String USERFLAG = "UserFlag";
    }
}

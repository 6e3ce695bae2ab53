using System;

namespace Constants
{
    /// <summary>
    /// User configuration servlets and record field names. It extends UserBean: its record is keyed
    /// by the user id (f_Id), and ListUserConfiguration imports both classes and names f_Id bare.
    /// </summary>
    public class UserConfigurationBean : UserBean
    {
        public static String SERVLET_NAME_LIST_USERCONFIGURATION = "ListUserConfiguration";
        public static String SERVLET_NAME_PREEDIT_USERCONFIGURATION = "PreEditUserConfiguration";
        public static String SERVLET_NAME_EDIT_USERCONFIGURATION = "EditUserConfiguration";
        public static String SERVLET_NAME_DELETE_USERCONFIGURATION = "DeleteUserConfiguration";
        public static String f_UsId = "UCUsId";
        public static String f_PFId = "UCPFId";
    }
}

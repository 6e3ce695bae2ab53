using System;

namespace Constants
{
    /// <summary>
    /// Field names of a user record (login request, Users table of the local databases) and the
    /// user type codes that LoginDetails.UserType holds.
    /// </summary>
    public class UserBean
    {
        public static String f_Id = "USID";
        public static String f_LoginId = "USLoginId";
        public static String f_BackOfficeId = "USBackOfficeId";
        public static String f_Password = "USPassword";
        public static String f_TransactionPassword = "USTransactionPassword";
        public static String f_FirstName = "USFirstName";
        public static String f_LastName = "USLastName";
        public static String f_Status = "USStatus";
        public static String f_Type = "USType";
        public static String f_CreatedAt = "USCreatedAt";
        public static String f_ProfileName = "PFName";
        public static String USER_TYPE_NORMAL = "1";
        public static String USER_TYPE_NRI = "2";
        public static String USER_TYPE_ADMINISTRATOR = "3";
        public static String USER_TYPE_EMPLOYEE = "4";
    }
}

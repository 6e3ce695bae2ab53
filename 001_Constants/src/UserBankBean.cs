using System;

namespace Constants
{
    /// <summary>
    /// Holds the bank id column name, the generic column UBFIELD4 used for the bank account number,
    /// and three slash-prefixed URLs for listing, pre-editing and editing banks.
    /// </summary>
    public class UserBankBean
    {
        public static String f_BnkId = "UBBnkId";

        public static String BankAccountNumber = "UBFIELD4";

        public static String URL_LIST_BANK = "/ListBanks";

        public static String URL_PRE_EDIT_BANK = "/PreEditBank";

        public static String URL_EDIT_BANK = "/EditBank";

        public UserBankBean() { }
    }
}

using System;

namespace Constants
{
    /// <summary>
    /// Columns of the Securities table of the masters database.
    /// </summary>
    public class SecurityBean
    {
        public static String f_Id = "SCID";
        public static String f_Symbol = "SCSymbol";
        public static String f_Series = "SCSeries";
        public static String f_CompanyName = "SCCompanyName";
    }
}

using System;

namespace Constants
{
    /// <summary>
    /// BSE columns of the Securities table.
    /// </summary>
    public class BSESecurityBean
    {
        public static String f_GroupName = "BSCGroupName";
    }
}

using System;

namespace Constants
{
    /// <summary>
    /// Access control request keys.
    /// </summary>
    public class AccesscontrolConstants
    {
        public static String PARAMTRADINGRIGHTPERMISSIONS = "tradingrightpermissions";
    }
}

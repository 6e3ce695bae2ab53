using System.ComponentModel;

namespace SearchControl
{
    /// <summary>
    /// General helpers of the search panel.
    /// </summary>
    public static class modGenericFunctions_
    {
        /// <summary>
        /// True while a forms designer hosts the control (then it must not read the masters).
        /// </summary>
        public static bool IsInDesignerMode
        {
            get { return LicenseManager.UsageMode == LicenseUsageMode.Designtime; }
        }
    }
}

using System;

namespace Constants
{
    /// <summary>
    /// Market (index) servlets and request keys.
    /// </summary>
    public class MarketConstants
    {
        public static String URL_LIST_INDICES = "ListIndices";
        public static String PARAMINDEXSEGMENT = "indexsegment";
        public static String PARAMINDEXSOURCE = "indexsource";
    }
}

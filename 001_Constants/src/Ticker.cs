using System;

namespace Constants
{
    /// <summary>
    /// Ticker settings.
    /// </summary>
    public class Ticker
    {
        public static Int32 TICKER_REQUEST_DELAY = 1000;
    }
}

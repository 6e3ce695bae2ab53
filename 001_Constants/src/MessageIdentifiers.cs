using System;

namespace Constants
{
    /// <summary>
    /// Message codes in field 0 of pushed records.
    /// </summary>
    public class MessageIdentifiers
    {
        public static String MESSAGE_MARKET_WATCH_TEXT = "61";
        public static String MESSAGE_OPEN_INTEREST_TEXT = "70";
        public static String MESSAGE_TRADE_STREAM = "76";
    }
}

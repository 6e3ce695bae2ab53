using System;

namespace Constants
{
    /// <summary>
    /// Broadcast over HTTP.
    /// </summary>
    public class BroadcastMessageBean
    {
        public static String URL_BROADCAST_SERVLET = "BroadcastServlet";
    }
}

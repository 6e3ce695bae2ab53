/*
 * Collects request parameter names used for searches, covering exchange, contract, user, account,
 * date and log-time filters, plus a count of search parameters. Every name is a public static
 * string, while the count alone is a compile-time constant.
 */
using System;

namespace Constants
{
    public class SearchConstants
    {
        public SearchConstants()
        {

        }
        /// <summary>
        /// Most keys are lower case, but some are camelCase and some carry a BSC prefix or capital
        /// letters. Any case-sensitive lookup has to use each value exactly as written.
        /// </summary>
        public static String PARAMEXCHANGE = "exchange";
        public static String PARAMSEGMENT = "segment";
        public static String PARAMTARGETEXCHANGE = "targetexchange";
        public static String PARAMTARGETSEGMENT = "targetsegment";
        public static String PARAMMARKET = "market";
        public static String PARAMOPTIONTYPE = "optiontype";
        public static String PARAMINSTRUMENTTYPE = "instrumenttype";
        public static String PARAMSYMBOL = "symbol";
        public static String PARAMSERIES = "series";
        public static String PARAMCOMPANYNAME = "companyname";
        public static String PARAMEXPIRYDATE = "expirydate";
        public static String PARAMBUYSELLINDICATOR = "buysellindicator";
        public static String PARAMUSER = "user";
        public static String PARAMTOKEN = "token";
        /// <summary>
        /// securitytokens and contracttokens are distinct keys from the singular token key above.
        /// </summary>
        public static String PARAMSECURITYTOKENS = "securitytokens";
        public static String PARAMCONTRACTTOKENS = "contracttokens";
        public static String PARAMCONTRACTID = "contractId";
        public static String PARAMSTRIKEPRICE = "strikeprice";
        public static String PARAMUSERS = "users";
        public static String PARAMACCOUNT = "account";
        public static String PARAMUSERID = "userId";
        public static String PARAMSTARTDATE = "startDate";
        public static String PARAMENDDATE = "endDate";
        /// <summary>
        /// These three values are BSC-prefixed column-style names rather than lower-case keys, and
        /// the lookup has to use them as written.
        /// </summary>
        public static String PARAMSCRIPTCODE = "BSCScripCode";
        public static String PARAMSCRIPTID = "BSCSciptId";
        public static String PARAMSCRIPTNAME = "BSCScriptName";
        public static String PARAMGROUP = "group";
        public static String PARAMAGGREGATE = "aggregate";
        public static String PARAMTRADEUSERID = "tradeuserid";
        public static String PARAMINTRADAY = "intraday";
        public static String PARAMDEPOSITAMOUNT = "depositamount";
        public static String PARAMPROFILENAME = "profile";
        public static String PARAMORDERNUMBER = "ordernumber";
        /// <summary>
        /// The time-related keys start with capital letters, unlike the lower-case keys before
        /// them.
        /// </summary>
        public static String PARAMTRADETIME = "TradeTime";
        public static String PARAMACTIVITYLOGTIME = "ActivityLogTime";
        public static String PARAMACTIVITYLOGTOTIME = "ActivityLogToTime";
        /// <summary>
        /// Declared const, unlike the static fields above, so its value is copied into any assembly
        /// that uses it. Changing it requires rebuilding those assemblies.
        /// </summary>
        public const int NUMBER_OF_SEARCH_PARAMETERS = 23;


    }
}

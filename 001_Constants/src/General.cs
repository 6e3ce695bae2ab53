using System;

namespace Constants
{
    /// <summary>
    /// Values shared by every part: exchange, market and segment ids (as text, since the callers
    /// compare them with combo text and pass them to String parameters), display texts, order and
    /// retention codes, record positions of the server replies, local database and table names, and
    /// the full type names that the editors compare with Control.GetType().ToString().
    /// </summary>
    public static class General
    {
        // Record positions in a single-record (pre-edit) reply "0|msg|~1|~<names>~<values>".
        public const int ROW_COLUMN_NAME = 2;
        public const int ROW_DATA_START = 3;
        public static String SUCCESS_FLAG = "0";
        public static String SUCCESS = "SUCCESS";
        public static String YESNO_Y = "Y";
        public static String YESNO_N = "N";
        public static Int32 ADD_MODE = -1;
        public static String VERSION = "Version";
        public static Int32 HTTP_TIMEOUT_MIN = 60000;
        // Exchanges (ids as in the MyContractFieldNameMap seed of 011).
        public static String EX_BSE = "BSE";
        public static String EX_NSE = "NSE";
        public static String EX_NCDEX = "NCDEX";
        public static String EX_NMCE = "NMCE";
        public static String EX_MCX = "MCX";
        public static String EX_GBOT = "GBOT";
        public static String EX_USE = "USE";
        public static String EX_BSE_VALUE = "1";
        public static String EX_NSE_VALUE = "2";
        public static String EX_NCDEX_VALUE = "3";
        public static String EX_NMCE_VALUE = "4";
        public static String EX_MCX_VALUE = "5";
        public static String EX_GBOT_VALUE = "6";
        public static String EX_USE_VALUE = "7";
        // Markets.
        public static String MKT_EQUITY = "Equity";
        public static String MKT_DERIVATIVE = "Derivatives";
        public static String MKT_COMMODITIES = "Commodities";
        public static String MKT_CURRENCY = "Currency";
        public static String MKT_EQUITY_VALUE = "1";
        public static String MKT_DERIVATIVE_VALUE = "2";
        public static String MKT_COMMODITIES_VALUE = "3";
        public static String MKT_CURRENCY_VALUE = "4";
        // Segments: futures up to commodity options form one range (RightsLimits checks it).
        public static String SGT_EQUITY = "Equity";
        public static String SGT_FUTURES = "Futures";
        public static String SGT_OPTIONS = "Options";
        public static String SGT_COMM_CASH = "Comm Cash";
        public static String SGT_COMM_FUTURES = "Comm Futures";
        public static String SGT_COMM_OPTIONS = "Comm Options";
        public static String SGT_EQUITY_VALUE = "1";
        public static String SGT_FUTURES_VALUE = "2";
        public static String SGT_OPTIONS_VALUE = "3";
        public static String SGT_COMM_CASH_VALUE = "4";
        public static String SGT_COMM_FUTURES_VALUE = "5";
        public static String SGT_COMM_OPTIONS_VALUE = "6";
        public static String CTGRY_SECURITIES = "Securities";
        public static String CTGRY_COMMODITIES = "Commodities";
        public static String INSTRUMENT_TYPE_FUTURE_STOCK = "FUTSTK";
        // Buy / sell.
        public static String BUY = "Buy";
        public static String SELL = "Sell";
        public static String BUY_VALUE = "1";
        public static String SELL_VALUE = "2";
        // Book (order) types. RL and SL pass through the derivative id map unchanged.
        public static String ORDER_TYPE_RL = "RL";
        public static String ORDER_TYPE_SL = "SL";
        public static String ORDER_TYPE_LIMIT = "Limit";
        public static String ORDER_TYPE_PF_KILL = "PF Kill";
        public static String ORDER_TYPE_PF_CONV = "PF Conv";
        public static String ORDER_TYPE_STOPLOSS_CONV = "StopLoss Conv";
        public static String ORDER_TYPE_STOPLOSS_NONCONV = "StopLoss NonConv";
        public static String ORDER_TYPE_RL_VALUE = "1";
        public static String ORDER_TYPE_SL_VALUE = "2";
        public static String ORDER_TYPE_LIMIT_VALUE = "3";
        public static String ORDER_TYPE_PF_KILL_VALUE = "4";
        public static String ORDER_TYPE_PF_CONV_VALUE = "5";
        public static String ORDER_TYPE_STOPLOSS_CON_VALUE = "6";
        public static String ORDER_TYPE_STOPLOSS_NONCONV_VALUE = "7";
        public static String ORDER_TYPE_INTRADAY_VALUE = "1";
        public static String ORDER_TYPE_DELIVERY_VALUE = "2";
        // Retention.
        public static String EOTODY = "EOTODY";
        public static String EOSESS = "EOSESS";
        public static String EOSTLM = "EOSTLM";
        public static String EOTODY_VALUE = "0";
        public static String EOSESS_VALUE = "1";
        public static String EOSTLM_VALUE = "2";
        public static String GOOD_FOR_DAY = "DAY";
        public static String GOOD_FOR_A_DAY = "GFD";
        public static String GOOD_TILL_CANCEL = "GTC";
        public static String GOOD_TILL_DATE = "GTD";
        public static String GOOD_TILL_DAYS = "GTDAYS";
        // The "good for day" retention the derivatives leg selects for MCX (an item of its combo).
        public static String RETENTION_GFD = "GFD";
        /// <summary>Pro/client indicator sent with a cash order (OEProClientIndicator).</summary>
        public enum ORDER_CATEGORY
        {
            CLIENT = 1,
            PRO = 2
        }
        // Client categories shown in the order entry combos.
        public static String CLIENT = "Client";
        public static String OWN = "Own";
        public static String QFI = "QFI";
        public static String FII = "FII";
        public static String NRI = "NRI";
        public static String BANK = "Bank";
        public static String MF = "MF";
        public static String DFI = "DFI";
        public static String INSTITUTION = "Institution";
        public static String OTHERS = "Others";
        // Arbitrage order settings.
        public static String ARBITRAGE_ORDERPRICE_TYPE_LTP = "LTP";
        public static String ARBITRAGE_ORDERPRICE_TYPE_BESTBUYBESTSELL = "Best Buy / Best Sell";
        public static String ARBITRAGE_ORDERVOLUME_TYPE_FIXED = "Fixed";
        public static String ARBITRAGE_ORDERVOLUME_TYPE_MINOFBUYSELL = "Min Of Buy / Sell";
        // User levels and amount/percentage fields of the editors (tags are the controls' Tag).
        public static String LEVEL_USER = "User";
        public static String LEVEL_PROFILE = "Profile";
        public static String AMOUNT_TAG = "A";
        public static String AMOUNT_OPTIONAL_TAG = "AO";
        public static String PERCENTAGE_TAG = "P";
        public static String NUMERIC_TAG = "N";
        public static Int32 AMOUNT_FACTOR = 100;
        public static Int32 PERCENTAGE_FACTOR = 100;
        public static String CUSTOM_DATE_FORMAT = "dd-MMM-yyyy";
        // Default colours (ARGB) and fonts ("name,size,style") of the user settings.
        public static Int32 BUYConfirmMsgColor = -16776961;
        public static Int32 SELLConfirmMsgColor = -65536;
        public static Int32 BUYTradeMsgColor = -16744448;
        public static Int32 SELLTradeMsgColor = -7667712;
        public static Int32 MBPBUYColor = -16776961;
        public static Int32 MBPSELLColor = -65536;
        public static Int32 MBPBUYBackGroundColor = -1;
        public static Int32 MBPSELLBackGroundColor = -1;
        public static String INTERACTIVE_FONT = "Tahoma,8.25,0";
        public static String INDICES_FONT = "Tahoma,8.25,1";
        // Local databases (file names without ".db") and tables.
        public static String DATABASE_MASTERS = "Masters";
        public static String DATABASE_SCREENS = "Screens";
        public static String DATABASE_TRANSACTION = "Transaction";
        public static String DATABASE_USER_SCREEN_FIELDS = "UserScreenFields";
        public static String TABLE_SECURITIES = "Securities";
        public static String TABLE_CONTRACTS = "Contracts";
        public static String TABLE_BSECONTRACTS = "BseContracts";
        public static String TABLE_BSECURRENCY_CONTRACTS = "BseCurrencyContracts";
        public static String TABLE_MCXCONTRACTS = "MCXContracts";
        public static String TABLE_MCXCURRENCY_CONTRACTS = "MCXCurrencyContracts";
        public static String TABLE_NCDEXCONTRACTS = "NCDEXContracts";
        public static String TABLE_NMCECONTRACTS = "NMCEContracts";
        public static String TABLE_NSECURRENCY_CONTRACTS = "NseCurrencyContracts";
        public static String TABLE_GBOTCONTRACTS = "GBOTContracts";
        public static String TABLE_SCREENS = "Screens";
        public static String TABLE_SCREEN_FIELDS = "ScreenFields";
        public static String TABLE_USER_SCREEN_FIELDS = "UserScreenFields";
        public static String TABLE_ORDER_TRADE_MESSAGES = "OrderTradeMessages";
        public static String VIEW_VVNETPOSITON_ID = "VVNetPosition";
        public static String VIEW_VVCLIENTWISENETPOSITION_ID = "VVClientWiseNetPosition";
        public static String VIEW_VVSCRIPTWISENETPOSITION_ID = "VVScriptWiseNetPosition";
        // Full type names compared with GetType().ToString() (GUI controls of 017) and, for TYPE_FORM,
        // with the calling form's GetType().BaseType.FullName.
        public static String TYPE_TEXT_BOX = "GUI.cmpTextbox";
        public static String TYPE_COMBO_BOX = "GUI.cmpCombobox";
        public static String TYPE_CHECK_BOX = "GUI.cmpCheckbox";
        public static String TYPE_PANEL = "GUI.cmpPanel";
        public static String TYPE_GROUP_BOX = "GUI.cmpGroupBox";
        public static String TYPE_RADIO_BUTTON = "GUI.cmpRadioButton";
        public static String TYPE_AUTOCOMPLETE_TEXT_BOX = "GUI.AutoCompleteTextBox";
        public static String TYPE_DATE_TIME_PICKER = "System.Windows.Forms.DateTimePicker";
        public static String TYPE_LIST_BOX = "System.Windows.Forms.ListBox";
        public static String TYPE_FORM = "GUI.cmpForm";
    }
}

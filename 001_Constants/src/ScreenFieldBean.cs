/*
 * Holds SF-prefixed column names for screen fields, integer codes for six data types, a parameter
 * count, and a set of dollar-delimited tokens. All members are static and mutable, so any
 * reassignment is visible process-wide.
 */
using System;

namespace Constants
{
    public class ScreenFieldBean
    {
        public ScreenFieldBean()
        {

        }

        public static String f_Id = "SFID";
        public static String f_Name = "SFName";
        public static String f_DisplayName="SFDisplayName";
        public static String f_DataType = "SFDataType";
        public static String f_Type = "SFType";
        public static String f_Width = "SFWidth";
        public static String f_Precision = "SFPrecision";
        public static String f_Position = "SFPosition";
        public static String f_CreatedBy = "SFCreatedBy";
        public static String f_CreatedAt = "SFCreatedAt";
        public static String f_LastUpdatedBy = "SFLastUpdatedBy";
        public static String f_LastUpdatedAt = "SFLastUpdatedAt";
        public static String f_Field1 = "SFFIELD1";
        public static String f_Field2 = "SFFIELD2";
        /// <summary>
        /// Field and value are used exactly as named here, with an SC prefix where the other
        /// generic fields use SF.
        /// </summary>
        public static String f_Scfield3 = "SCFIELD3";
        public static String f_Field4 = "SFFIELD4";
        public static String f_RowState = "SFROWSTATE";
        public static String f_ScrId = "SFSCRID";

        /// <summary>
        /// The data type codes run consecutively from 1 to 6. For example, a stored value of 3
        /// selects DATA_TYPE_DOUBLE and 5 selects DATA_TYPE_DATE_TIME.
        /// </summary>
        public static int DATA_TYPE_string=1;
        public static int DATA_TYPE_INTEGER = 2;
        public static int DATA_TYPE_DOUBLE = 3;
        public static int DATA_TYPE_DATE = 4;
        public static int DATA_TYPE_DATE_TIME = 5;
        public static int DATA_TYPE_TIME=6;
        /// <summary>
        /// A plain literal set by hand, not counted from the fields in this class.
        /// </summary>
        public static Int32 NUMBER_OF_SCREENFIELD_PARAMETERS = 24;

        /// <summary>
        /// Each token is a name wrapped in dollar signs. Matching needs the full text, dollar signs
        /// and case included, so "$user$" would not equal USER_NAME.
        /// </summary>
        public static String USER_NAME = "$User$";
        public static String BROKER_NAME = "$Broker$";
        public static String SYMBOL_NAME = "$Symbol$";
        public static String SERIES_NAME = "$Series$";
        public static String INSTRUMENT_NAME = "$Instrument$";
        public static String DERIVATIVE_SYMBOL_NAME = "$DerivativeSymbol$";
        public static String EXPIRY_DATE = "$ExpiryDate$";
        public static String STRIKE_PRICE = "$StrikePrice$";
        public static String OPTION_TYPE = "$OptionType$";
        public static String LOGIN_ID = "$LoginId$";
        public static String BACKOFFICE_ID = "$BackOfficeId$";
        public static String EXCHANGE = "$Exchange$";
        public static String MARKET = "$Market$";
        public static String SEGMENT = "$Segment$";
        public static String IDENTIFIER = "$Identifier$";
        public static String YEARLYHIGH = "$YearlyHigh$";
        public static String YEARLYLOW = "$YearlyLow$";


    }
}

/*
 * Lists the NCC-prefixed column names of the NSE currency contract table as public static strings,
 * with a parameter count and two servlet names. Most names are upper case, but the created and
 * updated columns use mixed case. Any case-sensitive lookup therefore has to use each value
 * exactly as written.
 */
using System;

namespace Constants
{
    public class NSECurrencyContractBean
    {
        public NSECurrencyContractBean()
        {

        }

        public static String f_Id = "NCCID";
        /// <summary>
        /// The field name and the column text differ here: f_Token holds NCCCONTRACTTOKEN, so go by
        /// the value when matching columns.
        /// </summary>
        public static String f_Token = "NCCCONTRACTTOKEN";
        public static String f_InstrumentType = "NCCINSTRUMENT";
        public static String f_Symbol = "NCCSYMBOL";
        public static String f_Series = "NCCSERIES";
        public static String f_ExpiryDate = "NCCEXPIRYDATE";
        public static String f_DisplayExpiryDate = "DisplayExpiryDate";
        public static String f_StrikePrice = "NCCSTRIKEPRICE";
        public static String f_OptionType = "NCCOPTIONTYPE";
        public static String f_CaLevel = "NCCCALEVEL";
        public static String f_IssuedCapital = "NCCISSUEDCAPITAL";
        public static String f_WarningQuantity = "NCCWARNINGQTY";
        public static String f_CreditRating = "NCCCREDITRATING";
        public static String f_IssueRate = "NCCISSUERATE";
        public static String f_IssueStartDate = "NCCISSUESTARTDATE";
        public static String f_TickSize = "NCCTICKSIZE";
        /// <summary>
        /// The verbatim @ prefix has no effect here because the text contains no escape sequences.
        /// The value is the same as a plain literal.
        /// </summary>
        public static String f_Name = @"NCCSTOCKNAME";
        public static String f_ExpulsionDate = "NCCEXPULSIONDATE ";
        public static String f_ReAdmissionDate = "NCCREADMISSIONDATE";
        public static String f_RecordDate = "NCCRECORDDATE";
        public static String f_NoDeliveryStartDate = "NCCNODELIVERYSTARTDATE";
        public static String f_NoDeliveryEndDate = "NCCNODELIVERYENDDATE";
        /// <summary>
        /// Date columns come in start/end pairs: no-delivery, book closure and exercise each have
        /// two separate names.
        /// </summary>
        public static String f_BookClosureStartDate = "NCCBOOKCLOSURESTARTDATE";
        public static String f_BookClosureEndDate = "NCCBOOKCLOSUREENDDATE";
        public static String f_ExerciseStartDate = "NCCEXERCISESTARTDATE";
        public static String f_ExerciseEndDate = "NCCEXERCISEENDDATE";
        public static String f_AssetInstrument = "NCCASSETINSTRUMENT";
        public static String f_AssetToken = "NCCASSETTOKEN";
        public static String f_CreatedBy = "NCCCreatedBy";
        public static String f_CreatedAt = "NCCCreatedAt";
        public static String f_LastUpdatedBy = "NCCLastUpdatedBy";
        public static String f_LastUpdatedAt = "NCCLastUpdatedAt";
        /// <summary>
        /// Field1 to Field4 are generic column names with no fixed meaning in this class.
        /// </summary>
        public static String f_Field1 = "NCCFIELD1";
        public static String f_Field2 = "NCCFIELD2";
        public static String f_Field3 = "NCCFIELD3";
        public static String f_Field4 = "NCCFIELD4";
        public static String f_RowState = "NCCROWSTATE";
        /// <summary>
        /// Equals the 37 column-name fields declared above. A column added or removed here needs
        /// this literal changed by hand.
        /// </summary>
        public static int NUMBER_OF_NSE_CURRENCY_CONTRACT_PARAMETERS = 37;
        public static string SERVLET_NAME_LIST_NSE_CURRENCY_CONTRACT = "ListNSECurrencyContract";
        /// <summary>
        /// The servlet name text is written Nse rather than NSE. Request names that are compared by
        /// exact text must keep this casing.
        /// </summary>
        public static string SERVLET_NAME_NSE_CURRENCY_CONTRACTS_SEARCH = "NseCurrencyContractSearch";
        
    }
}

/*
 * Lists the MCC-prefixed column names of the MCX currency contract table as public static strings,
 * with a parameter count and the servlet names for searching and listing contracts. Its field
 * layout mirrors GBOTContractBean field for field, so code written against one class can be
 * adapted to the other by swapping the class name. The fields are static and not readonly, so any
 * assignment at runtime is visible to every user of the class. The class holds no instance state.
 */
using System;

namespace Constants
{
    public class MCXCurrencyContractBean
    {
        public MCXCurrencyContractBean()
        {

        }
        public static String f_Id = "MCCID";
        public static String f_Token = "MCCToken";
        /// <summary>
        /// A field name and its column text need not match. f_InstrumentType holds
        /// MCCInstrumentName, so go by the string value, not the field name.
        /// </summary>
        public static String f_InstrumentType = "MCCInstrumentName";
        public static String f_Symbol = "MCCContractCode";
        /// <summary>
        /// ExpiryDate and the display expiry column are separate names, and reading one never gives
        /// the other.
        /// </summary>
        public static String f_ExpiryDate = "MCCExpiryDate";
        public static String f_DisplayExpiryDate = "DisplayExpiryDate";
        public static String f_StrikePrice = "MCCStrikePrice";
        public static String f_OptionType = "MCCOptionType";
        public static String f_UnderlyingAsset = "MCCUnderlyingAsset";
        public static String f_ContractCode = "MCCContractCode";
        public static String f_BasePrice = "MCCBasePrice";
        public static String f_ContractDescription = "MCCContractDescription";
        public static String f_QuotationUnit = "MCCQuotationUnit";
        public static String f_QuotationMetric = "MCCQuotationMetric";
        public static String f_BoardLot = "MCCBoardLot";
        public static String f_PriceTick = "MCCPriceTick";
        public static String f_NearMonthContract = "MCCNearMonthContract";
        public static String f_FarMonthContract = "MCCFarMonthContract";
        public static String f_StartDate = "MCCStartDate";
        public static String f_EndDate = "MCCEndDate";
        public static String f_TenderStartDate = "MCCTenderStartDate";
        public static String f_TenderEndDate = "MCCTenderEndDate";
        public static String f_DeliveryStartDate = "MCCDeliveryStartDate";
        public static String f_DeliveryEndDate = "MCCDeliveryEndDate";
        public static String f_MarginIndicator = "MCCMarginIndicator";
        /// <summary>
        /// The margin names come in buy/sell pairs for the regular, special, tender and delivery
        /// cases, each naming its own column.
        /// </summary>
        public static String f_RegularBuyMargin = "MCCRegularBuyMargin";
        public static String f_RegularSellMargin = "MCCRegularSellMargin";
        public static String f_SpecialBuyMargin = "MCSpecialBuyMargin";
        public static String f_SpecialSellMargin = "MCSpecialSellMargin";
        public static String f_TenderBuyMargin = "MCCTenderBuyMargin";
        public static String f_TenderSellMargin = "MCCTenderSellMargin";
        public static String f_DeliveryBuyMargin = "MCCDeliveryBuyMargin";
        public static String f_DeliverySellMargin = "MCCDeliverySellMargin";
        /// <summary>
        /// The five limit names differ only in the words after Limit, and each names a distinct
        /// column.
        /// </summary>
        public static String f_LimitForAllClient = "MCCLimitForAllClient";
        public static String f_LimitOnlyAllClient = "MCCLimitOnlyAllClient";
        public static String f_LimitOnlyAllOwn = "MCCLimitOnlyAllOwn";
        public static String f_LimitPerClient = "MCCLimitPerClient";
        public static String f_LimitPerOwn = "MCCLimitPerOwn";
        public static String f_Deleted = "MCCDeleted";
        public static String f_Remarks = "MCCRemarks";
        public static String f_CreatedBy = "MCCCreatedBy";
        public static String f_CreatedAt = "MCCCreatedAt";
        public static String f_LastUpdatedBy = "MCCLastUpdatedBy";
        public static String f_LastUpdatedAt = "MCCLastUpdatedAt";
        /// <summary>
        /// Field1 to Field4 are generic column names with no meaning fixed here.
        /// </summary>
        public static String f_Field1 = "MCCField1";
        public static String f_Field2 = "MCCField2";
        public static String f_Field3 = "MCCField3";
        public static String f_Field4 = "MCCField4";
        public static String f_RowState = "MCCRowState";
        /// <summary>
        /// A plain literal, not computed from the fields above. Adding or removing a column name
        /// does not update it.
        /// </summary>
        public static int NUMBER_OF_PARAMETERS = 51;
        /// <summary>
        /// string and String are the same type in C#. The two spellings in this class behave
        /// identically.
        /// </summary>
        public static string f_PQFactor = "MCCPQFactor";
        public static string f_TradingUnit = "MCCTradingUnit";
        /// <summary>
        /// Bare servlet names without a leading slash, one for searching MCX currency contracts and
        /// one for listing their details.
        /// </summary>
        public static String SERVLET_NAME_MCX_CURRENCY_CONTRACTS_SEARCH = "MCXCurrencyContractsSearch";
        public static String SERVLET_NAME_GET_MCX_CURRENCY_CONTRACT_DETAILS = "ListMCXCurrencyContracts";
    }
}

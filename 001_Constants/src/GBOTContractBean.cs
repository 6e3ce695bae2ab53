/*
 * Lists the GB-prefixed column names of the GBOT contract table as public static strings, with a
 * parameter count and two servlet names: one for searching contracts and one for listing contract
 * details. Every field is static and not readonly, so any code can reassign one at runtime, and
 * every reader in the process then sees the new value. The class holds no instance state, and its
 * constructor does nothing.
 */
using System;

namespace Constants
{
    public class GBOTContractBean
    {
        public GBOTContractBean()
        {

        }
        /// <summary>
        /// Column names use mixed case after the GB prefix. Any lookup that compares names
        /// case-sensitively must use them exactly as written.
        /// </summary>
        public static String f_Id = "GBID";
        public static String f_SequenceId = "GBSequenceId";
        public static String f_InstrumentName = "GBInstrumentName";
        public static String f_InstrumentId = "GBInstrumentId";
        public static String f_Token = "GBToken";
        public static String f_UnderlyingAsset = "GBUnderlyingAsset";
        public static String f_ContractCode = "GBContractCode";
        public static String f_StrikePrice = "GBStrikePrice";
        public static String f_OptionType = "GBOptionType";
        public static String f_CommodityAsset = "GBCommodityAsset";
        public static String f_CommodityGroup = "GBCommodityGroup";
        /// <summary>
        /// ExpiryDate and DisplayExpiryDate name two distinct columns, so picking one name never
        /// yields the other column's value.
        /// </summary>
        public static String f_ExpiryDate = "GBExpiryDate";
        public static String f_DisplayExpiryDate = "GBDisplayExpiryDate";
        public static String f_BasePrice = "GBBasePrice";
        public static String f_ContractDescription = "GBContractDescription";
        public static String f_QuotationUnit = "GBQuotationUnit";
        public static String f_QuotationMetric = "GBQuotationMetric";
        public static String f_BoardLot = "GBBoardLot";
        public static String f_PriceTick = "GBPriceTick";
        public static String f_NearMonthContract = "GBNearMonthContract";
        public static String f_FarMonthContract = "GBFarMonthContract";
        public static String f_StartDate = "GBStartDate";
        public static String f_EndDate = "GBEndDate";
        public static String f_TenderStartDate = "GBTenderStartDate";
        public static String f_TenderEndDate = "GBTenderEndDate";
        public static String f_DeliveryStartDate = "GBDeliveryStartDate";
        public static String f_DeliveryEndDate = "GBDeliveryEndDate";
        public static String f_MarginIndicator = "GBMarginIndicator";
        /// <summary>
        /// Margin column names come in buy/sell pairs for the regular, special, tender and delivery
        /// cases, eight names in all, each naming its own column.
        /// </summary>
        public static String f_RegularBuyMargin = "GBRegularBuyMargin";
        public static String f_RegularSellMargin = "GBRegularSellMargin";
        public static String f_SpecialBuyMargin = "GBSpecialBuyMargin";
        public static String f_SpecialSellMargin = "GBSpecialSellMargin";
        public static String f_TenderBuyMargin = "GBTenderBuyMargin";
        public static String f_TenderSellMargin = "GBTenderSellMargin";
        public static String f_DeliveryBuyMargin = "GBDeliveryBuyMargin";
        public static String f_DeliverySellMargin = "GBDeliverySellMargin";
        /// <summary>
        /// The five limit names differ only after the word Limit. Each names a separate column, so
        /// a slip between them reads a different column rather than failing.
        /// </summary>
        public static String f_LimitForAllClient = "GBLimitForAllClient";
        public static String f_LimitOnlyAllClient = "GBLimitOnlyAllClient";
        public static String f_LimitOnlyAllOwn = "GBLimitOnlyAllOwn";
        public static String f_LimitPerClient = "GBLimitPerClient";
        public static String f_LimitPerOwn = "GBLimitPerOwn";
        public static String f_Deleted = "GBDeleted";
        public static String f_Remarks = "GBRemarks";
        public static String f_CreatedBy = "GBCreatedBy";
        public static String f_CreatedAt = "GBCreatedAt";
        public static String f_LastUpdatedBy = "GBLastUpdatedBy";
        public static String f_LastUpdatedAt = "GBLastUpdatedAt";
        /// <summary>
        /// Field1 to Field4 are generic column names, and nothing in this class fixes what they
        /// hold.
        /// </summary>
        public static String f_Field1 = "GBField1";
        public static String f_Field2 = "GBField2";
        public static String f_Field3 = "GBField3";
        public static String f_Field4 = "GBField4";
        public static String f_RowState = "GBRowState";
        /// <summary>
        /// A plain literal, not derived from the fields in this class. Adding a column name here
        /// leaves it unchanged.
        /// </summary>
        public static int NUMBER_OF_PARAMETERS = 51;
        /// <summary>
        /// In C#, string and String are the same type, so the lowercase spelling on these two
        /// fields makes no difference.
        /// </summary>
        public static string f_PQFactor = "GBPQFactor";
        public static string f_TradingUnit = "GBTradingUnit";
        /// <summary>
        /// Both hold bare servlet names with no leading slash. Any path separator has to come from
        /// the code that builds the request path.
        /// </summary>
        public static String SERVLET_NAME_GBOT_CONTRACTS_SEARCH = "GBOTContractsSearch";
        public static String SERVLET_NAME_GET_GBOT_CONTRACT_DETAILS = "ListGBOTContracts";
    }
}

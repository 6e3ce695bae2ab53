/*
 * Lists the NM-prefixed column names of the NMCE contract table as public static strings, with a
 * parameter count and the servlet names for searching and listing contracts. Unlike the GBOT and
 * MCX classes, it has its own set of product, asset, series and script columns rather than margin
 * and limit columns. All members are static, so the constructor creates an instance with no state.
 */
using System;

namespace Constants
{
    public class NMCEContractBean
    {
        public NMCEContractBean()
        {

        }

        public static String f_Id = "NMID";
        public static String f_SequenceId = "NMSequenceId";
        public static String f_InstrumentType = "NMInstrumentType";
        public static String f_ProductId = "NMProductId";
        public static String f_ProductType = "NMProductType";
        public static String f_ProductCode = "NMProductCode";
        public static String f_AssetId = "NMAssetId";
        public static String f_AssetCode = "NMAssetCode";
        public static String f_AssetType = "NMAssetType";
        public static String f_ScriptId = "NMScriptId";
        public static String f_Token = "NMToken";
        public static String f_SeriesType = "NMSeriesType";
        public static String f_SeriesName = "NMSeriesName";
        public static String f_Multiplier = "NMMultiplier";
        public static String f_MarketLot = "NMMarketLot";
        public static String f_CeilingDepth = "NMCeilingDepth";
        public static String f_CallPut = "NMCallPut";
        public static String f_OptionStyle = "NMOptionStyle";
        public static String f_StrikePrice = "NMStrikePrice";
        /// <summary>
        /// Near-month and far-month series ids are two separate columns, as are the start and
        /// expiry dates that follow.
        /// </summary>
        public static String f_NearMonthSeriesId = "NMNearMonthSeriesId";
        public static String f_FarMonthSeriesId = "NMFarMonthSeriesId";
        public static String f_StartDate = "NMStartDate";
        public static String f_ExpiryDate = "NMExpiryDate";
        /// <summary>
        /// Callers refer to this field by its name as spelled here; the column text it holds reads
        /// NMDisplayExpiryDate.
        /// </summary>
        public static String f_DispalyExpiryDate = "NMDisplayExpiryDate";
        public static String f_ContractMonth = "NMContractMonth";
        /// <summary>
        /// The field name differs from the column text it holds, NMDecimalLocator. Go by the string
        /// value when matching columns.
        /// </summary>
        public static String f_DecimAllocator = "NMDecimalLocator";
        public static String f_SeriesCode = "NMSeriesCode";
        public static String f_SettlementType = "NMSettlementType";
        public static String f_PqFactor = "NMPQFactor";
        public static String f_TickSize = "NMTickSize";
        public static String f_CreatedBy = "NMCreatedBy";
        public static String f_CreatedAt = "NMCreatedAt";
        public static String f_LastUpdatedBy = "NMLastUpdatedBy";
        public static String f_LastUpdatedAt = "NMLastUpdatedAt";
        /// <summary>
        /// Field1 to Field4 are generic column names whose contents are not set by this class.
        /// </summary>
        public static String f_Field1 = "NMField1";
        public static String f_Field2 = "NMField2";
        public static String f_Field3 = "NMField3";
        public static String f_Field4 = "NMField4";
        public static String f_RowState = "NMRowState";
        /// <summary>
        /// A plain literal, not derived from the fields above. Changing the column list does not
        /// change it.
        /// </summary>
        public static int NUMBER_OF_PARAMETERS = 38;
        /// <summary>
        /// Bare servlet names without a leading slash, used for searching NMCE contracts and
        /// listing their details.
        /// </summary>
        public static String SERVLET_NAME_NMCE_CONTRACTS_SEARCH = "NMCEContractsSearch";
        public static String SERVLET_NAME_GET_NMCE_CONTRACT_DETAILS = "ListNMCEContracts";

    }
}

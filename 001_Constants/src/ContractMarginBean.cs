/*
 * Groups the five contract margin request names, one each for list, add, edit, pre-edit and
 * delete, with four record field names that all carry the CM prefix.
 */
using System;

namespace Constants
{
    /// <summary>
    /// Contract margin servlets and record field names.
    /// </summary>
    public class ContractMarginBean
    {
        /// <summary>
        /// These are static fields, not const, so they cannot be used as case labels.
        /// </summary>
        public static String SERVLET_NAME_LIST_CONTRACT_MARGIN = "ListContractMargins";
        public static String SERVLET_NAME_ADD_CONTRACT_MARGIN = "AddContractMargin";
        public static String SERVLET_NAME_EDIT_CONTRACT_MARGIN = "EditContractMargin";
        public static String SERVLET_NAME_PREEDIT_CONTRACT_MARGIN = "PreEditContractMargin";
        public static String SERVLET_NAME_DELETE_CONTRACT_MARGIN = "DeleteContractMargin";
        public static String f_Id = "CMID";
        public static String f_PfId = "CMPFID";
        public static String f_ExId = "CMEXID";
        public static String f_SegmentId = "CMSegmentId";
    }
}

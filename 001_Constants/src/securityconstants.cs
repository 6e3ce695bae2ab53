/*
 * Gathers web application constants for a security and access layer: path prefixes for servlets,
 * pages, scripts and images, session attribute names, access type codes, a long list of screen
 * display names, servlet names for security records, and a parameter count. Every member is a
 * public static field that any code can reassign, with the change visible process-wide. Screen
 * names are human-readable text with spaces, so matching against them depends on the exact wording
 * and case.
 */
using System;
using System.Collections.Generic;

namespace Constants
{
    public class SecurityConstants
    {
        public SecurityConstants()
        {

        }
        /// <summary>
        /// Path constants begin with a slash. JSPTOSERVLETPATH, SERVLETTOJSPPATH, SCRIPTPATH and
        /// IMAGEPATH also end with one, so a name can be appended directly without adding a
        /// separator.
        /// </summary>
        public static String WEBAPPPATH = "/webapp/intranet";
        /// <summary>
        /// Session attribute keys, matched by exact text wherever attributes are stored or read.
        /// </summary>
        public static String ATTRIBUTEUSERPREFERENCEBEAN = "UserPreferenceBean";
        public static String ATTRIBUTEUSERDETAILBEAN = "UserDetailBean";
        public static String JSPTOSERVLETPATH = "/servlet/";
        public static String SERVLETTOJSPPATH = "/jsp/security/";
        public static String SESSIONTIMEOUTJSPPATH = "/jsp/security/loginpg.jsp";
        public static String SCRIPTPATH = "/scripts/";
        public static String IMAGEPATH = "/images/";
        /// <summary>
        /// Holds a single space, not an empty string. A test for emptiness or a trimmed comparison
        /// will not match this value.
        /// </summary>
        public static String Access = " ";
        /// <summary>
        /// Access type codes, one letter for the view type and two letters for change/edit.
        /// Comparisons must use the exact text.
        /// </summary>
        public static String Access_ViewType = "V";
        public static String Access_ChangeEditType = "CE";
        /// <summary>
        /// Screen names are display strings with spaces, capitals and, in some cases, slashes or
        /// hyphens. A match needs the full text exactly, for example "Prima Facie Suitability -
        /// Desktop" including both spaces around the hyphen.
        /// </summary>
        public static String Short_List_Applications = "Short List Applications";
        public static String Final_Application_Receipt = "Final Application Receipt";
        public static String Document_Status = "Document Status";
        public static String Application_Fee_Receipt = "Application Fee Receipt";
        public static String Presentation_Attendance_Status = "Presentation Attendance Status";
        public static String Preliminary_Interview_Results = "Preliminary Interview Results";
        public static String Field_Investigation_Results = "Field Investigation Results";
        public static String Final_Interview_Results = "Final Interview Results";
        public static String HO_Evaluation = "HO Evaluation";
        public static String Assign_Suitable_Location = "Assign Suitable Location";
        public static String Land_Allotment = "Land Allotment";
        public static String Maintain_Land_Type_Details = "Maintain Land Type Details";
        public static String Letter_of_Intent_Issuance = "Letter of Intent Issuance";
        public static String Franchisee_Agreement = "Franchisee Agreement";
        public static String Assign_RO_Codes_to_Applications = "Assign RO Codes to Applications";
        public static String Prima_Facie_Suitability_Desktop = "Prima Facie Suitability - Desktop";
        public static String Prima_Facie_Field_Visit = "Prima Facie Field Visit";
        public static String LTS_Submission_Status = "LTS Submission Status";
        public static String LTS_Approval_Status = "LTS Approval Status";
        public static String Land_Evaluation_Results = "Land Evaluation Results";
        public static String Maintain_Reference_Cases = "Maintain Reference Codes";
        public static String Maintain_Users = "Maintain Users";
        public static String Maintain_User_State_Mapping = "Maintain User State Mapping";
        public static String Maintain_Master_Plan_Sheet = "Maintain Master Plan Sheet";
        public static String Maintain_Reference_Codes = "Maintain Reference Codes";
        public static String State_wise_Applications_Received = "State wise Applications Received";
        public static String State_wise_District_wise_Applications_Received = "State wise District wise Applications Received";
        public static String Date_wise_Applications_Received = "Date wise Applications Received";
        public static String Date_wise_Applications_Received_for_States = "Date wise Applications Received for States";
        public static String Date_wise_Applications_Received_for_States_Districts = "Date wise Applications Received for States / Districts";
        public static String Applications_with_Land_Offered = "Applications with Land Offered";
        public static String Short_listing_Criteria_Definition_Tool = "Short listing Criteria Definition Tool";
        /// <summary>
        /// The text here contains an underscore between its first two words, unlike the
        /// neighbouring names, so it must be matched with the underscore.
        /// </summary>
        public static String Call_Center_Report = "Call_Center Report";
        public static String Master_Plan_Sheet_Export = "Master Plan Sheet Export";
        public static String Process_Tracking_Data_Export = "Process Tracking Data Export";
        public static String Change_Password = "Change Password";
        public static String Logout = "Logout";

        /// <summary>
        /// Bare servlet names without a leading slash, meant to be combined with a path prefix such
        /// as JSPTOSERVLETPATH.
        /// </summary>
        public static String SERVLET_NAME_ADD_SECURITY = "AddSecurity";
        public static String SERVLET_NAME_EDIT_SECURITY="EditSecurity";
        public static String SERVLET_NAME_PRE_EDIT_SECURITY = "PreEditSecurity";
        public static String SERVLET_NAME_LIST_SECURITY = "ListSecurity";
        public static String SERVLET_NAME_SEARCH_SECURITY = "SecuritiesSearch";
        public static String SERVLET_NAME_GET_SECURITY_DETAIL = "GetSecurityDetail";
        /// <summary>
        /// A plain literal set by hand, not derived from any field in this class.
        /// </summary>
        public static Int32 NUMBER_OF_SECURITY_PARAMETERS = 18;
       
    }
}

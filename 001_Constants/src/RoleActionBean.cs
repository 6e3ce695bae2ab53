/*
 * Lists the RA-prefixed column names of the role-action table, including separate role and action
 * id columns and a grant column. It also holds a parameter count and servlet names for reading,
 * viewing, adding, editing and deleting roles. All members are static.
 */
using System;

namespace Constants
{
    public class RoleActionBean
    {
        public RoleActionBean()
        {

        }
        public static String f_Id = "RAID";
        public static String f_RoId = "RAROID";
        public static String f_AcId = "RAACID";
        public static String f_Grant = "RAGrant";
        public static String f_CreatedAt = "RACREATEDAT";
        public static String f_CreatedBy = "RACREATEDBY";
        public static String f_LastUpdatedAt = "RALASTUPDATEDAT";
        public static String f_LastUpdatedBy = "RALASTUPDATEDBY";
        public static String f_Field1 = "RAFIELD1";
        public static String f_Field2 = "RAFIELD2";
        public static String f_Field3 = "RAFIELD3";
        public static String f_Field4 = "RAFIELD4";
        public static String f_RowState = "RAROWSTATE";
        /// <summary>
        /// Equals the thirteen column names declared above. Adding or removing a column name means
        /// updating this literal too.
        /// </summary>
        public static int NUMBER_OF_ROLEACTION_PARAMETERS = 13;
        /// <summary>
        /// Bare servlet names with no leading slash, one for each role operation named.
        /// </summary>
        public static String SERVLET_GETROLESACTIONS = "GetRolesActions";
        public static string SERVLET_GET_ROLE_DETAILS = "ViewRole";
        public static String SERVLET_ADD_ROLE = "AddRole";
        public static String SERVLET_EDIT_ROLE = "EditRole";
        public static String SERVLET_DELETE_ROLE = "DeleteRole";
    }
}

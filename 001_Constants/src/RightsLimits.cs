/*
 * Pairs four rights and limits request names (add, edit, pre-edit and delete) with the key of a
 * record's id and the key of its permissions field.
 */
using System;

namespace Constants
{
    /// <summary>
    /// Rights and limits servlets and record field names.
    /// </summary>
    public class RightsLimits
    {
        public static String SERVLET_NAME_ADD_RIGHTSLIMITS = "AddRightsLimits";
        public static String SERVLET_NAME_EDIT_RIGHTSLIMITS = "EditRightsLimits";
        public static String SERVLET_NAME_PREEDIT_RIGHTSLIMITS = "PreEditRightsLimits";
        public static String SERVLET_NAME_DELETE_RIGHTSLIMITS = "DeleteRightsLimits";
        /// <summary>
        /// Same text as RightLimitBean.f_Id.
        /// </summary>
        public static String RLID = "RLID";
        public static String RL_PERMISSIONS = "RLPermissions";
    }
}

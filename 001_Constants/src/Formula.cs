/*
 * Maps formula fields to FM-prefixed column names. A nested enum gives each column an ordinal
 * position in a pre-edit sequence.
 */
using System;

namespace Constants
{
    public class Formula
    {
        public Formula()
        {
        }

        public static String f_Id = "FMID";
        public static String f_UsBackOfficeid = "FMUSBackOfficeID";
        public static String f_Name = "FMName";
        public static String f_FormuLa = "FMFormula";
        public static String f_NoofleGs = "FMNoOfLegs";
        public static String f_CreatedBy = "FMCreatedBy";
        public static String f_CreatedAt = "FMCreatedAt";
        public static String f_LastUpdatedBy = "FMLastUpdatedBy";
        public static String f_LastUpdatedAt = "FMLastUpdatedAt";
        public static String f_Field1 = "FMFIELD1";
        public static String f_Field2 = "FMFIELD2";
        public static String f_Field3 = "FMFIELD3";
        public static String f_Field4 = "FMFIELD4";
        public static String f_RowState = "FMROWSTATE";

        /// <summary>
        /// Values follow declaration order from zero, so FMID is 0, FMFormula is 3, FMROWSTATE is
        /// 13 and FMUSBACKOFFICEID is 14. Inserting or reordering a member changes the ordinal of
        /// every member after it.
        /// </summary>
        public enum FORMULA_PRE_EDIT_SEQUENCE
        {
            FMID,
            FMUSID,
            FMName,
            FMFormula,
            FMNoOfLegs,
            FMCreatedBy,
            FMCreatedAt,
            FMLastUpdatedBy,
            FMLastUpdatedAt,
            FMFIELD1,
            FMFIELD2,
            FMFIELD3,
            FMFIELD4,
            FMROWSTATE,
            FMUSBACKOFFICEID
        }
    }
}

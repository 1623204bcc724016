/*
 * Gives typed, read-only access to the strings in the AeccHydroCalcsCS resources. The first use of
 * ResourceManager creates the manager, and every property afterwards calls GetString with its own
 * key and the current Culture. Nothing is cached per string, so a change to Culture affects the
 * next read of any property.
 */
using System.Globalization;
using System.Resources;

namespace Autodesk.SOLLETRO.AeccHydroCalcsCS
{
    /// <summary>
    /// The strings of the calculations (AeccHydroCalcsCS.resx): parameter names for the error
    /// messages and the labels of the IDF table text.
    /// </summary>
    internal class AeccHydroCalcsCS
    {
        /// <summary>
        /// Stays null until ResourceManager is first read, then is reused for every lookup.
        /// </summary>
        private static ResourceManager resourceMan;

        internal static ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new ResourceManager("Autodesk.SOLLETRO.AeccHydroCalcsCS.AeccHydroCalcsCS", typeof(AeccHydroCalcsCS).Assembly);
                return resourceMan;
            }
        }

        /// <summary>
        /// Culture the strings are looked up for; null means the current UI culture.
        /// </summary>
        internal static CultureInfo Culture { get; set; }

        internal static string AECC_HYDCALCSCS_STR_ANTECEDENT_WETNESS
        {
            // GetString returns null when the key is missing from the resources for every culture
            // it falls back through.
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_ANTECEDENT_WETNESS", Culture); }
        }

        internal static string AECC_HYDCALCSCS_STR_AREA
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_AREA", Culture); }
        }

        internal static string AECC_HYDCALCSCS_STR_COEFFICIENTS
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_COEFFICIENTS", Culture); }
        }

        internal static string AECC_HYDCALCSCS_STR_CURVE_NUMBER
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_CURVE_NUMBER", Culture); }
        }

        internal static string AECC_HYDCALCSCS_STR_DURATION
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_DURATION", Culture); }
        }

        internal static string AECC_HYDCALCSCS_STR_FLOW_LENGTH
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_FLOW_LENGTH", Culture); }
        }

        internal static string AECC_HYDCALCSCS_STR_FREQUENCY
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_FREQUENCY", Culture); }
        }

        internal static string AECC_HYDCALCSCS_STR_HR
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_HR", Culture); }
        }

        internal static string AECC_HYDCALCSCS_STR_IDF_DATA
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_IDF_DATA", Culture); }
        }

        internal static string AECC_HYDCALCSCS_STR_IN
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_IN", Culture); }
        }

        internal static string AECC_HYDCALCSCS_STR_INITIAL_ABSTRACTION
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_INITIAL_ABSTRACTION", Culture); }
        }

        /// <summary>
        /// The key text must match the resource entry exactly; renaming the property does not
        /// rename the key.
        /// </summary>
        internal static string AECC_HYDCALCSCS_STR_INVALID_INPUT_FOR
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_INVALID_INPUT_FOR", Culture); }
        }

        internal static string AECC_HYDCALCSCS_STR_MANNINGS_COEFFICIENT
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_MANNINGS_COEFFICIENT", Culture); }
        }

        /// <summary>
        /// The key keeps its mixed-case spelling, and the resource entry must use the same spelling
        /// for the lookup to succeed.
        /// </summary>
        internal static string AECC_HYDCALCSCS_STR_MAXiMUM_RETENTION
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_MAXiMUM_RETENTION", Culture); }
        }

        /// <summary>
        /// Like every property here, this is looked up again on each read rather than stored.
        /// </summary>
        internal static string AECC_HYDCALCSCS_STR_NOT_CALCULATED
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_NOT_CALCULATED", Culture); }
        }

        internal static string AECC_HYDCALCSCS_STR_PERCENT_IMPERVIOUS_AREA
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_PERCENT_IMPERVIOUS_AREA", Culture); }
        }

        internal static string AECC_HYDCALCSCS_STR_RAINFALL
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_RAINFALL", Culture); }
        }

        internal static string AECC_HYDCALCSCS_STR_RUNOFF_COEFFICIENT
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_RUNOFF_COEFFICIENT", Culture); }
        }

        internal static string AECC_HYDCALCSCS_STR_SLOPE
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_SLOPE", Culture); }
        }

        internal static string AECC_HYDCALCSCS_STR_SURFACE_TYPE
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_SURFACE_TYPE", Culture); }
        }

        internal static string AECC_HYDCALCSCS_STR_UNCONNECTED_IMPERVIOUS_AREA
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_UNCONNECTED_IMPERVIOUS_AREA", Culture); }
        }

        internal static string AECC_HYDCALCSCS_STR_WETTED_PERIMETER
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_WETTED_PERIMETER", Culture); }
        }

        /// <summary>
        /// Lookups search the requested culture first and fall back to the neutral resources when
        /// it has no entry.
        /// </summary>
        internal static string AECC_HYDCALCSCS_STR_YR
        {
            get { return ResourceManager.GetString("AECC_HYDCALCSCS_STR_YR", Culture); }
        }
    }
}

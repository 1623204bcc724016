using System;
using System.Collections.Generic;
using System.Collections;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;

namespace Autodesk.Map.Catalog 
{
    /// <summary>
    /// some extend tools
    /// </summary>
    public partial class MetadataViewerUtils
    {
        /// <summary>
        /// The protected default constructor
        /// </summary>
        protected MetadataViewerUtils()
        {
            
        }

        /// <summary>
        /// Generate a unique name
        /// </summary>
        /// <param name="nameSet">Name set</param>
        /// <param name="strPrefix">Prefix</param>
        /// <returns>Unique name</returns>
        public static string GenerateUniqueName( IList nameSet, string strPrefix)
        {
            // if the name set is null, return null
            if( null == nameSet)
            {
                return null;
            }

            string strName;
            int nIndex;
            // Counting starts one past the set size; for three names and prefix "Item" the first
            // try is "Item_4", then "Item_5".
            int nCount = nameSet.Count + 1;

            int nTries = 0;
           
            // First, try to generate unique name by appending count number
            // Only try 10000 times
            do
            {
                
                // The prefix is joined into the format string, so a brace in the prefix makes
                // string.Format throw.
                strName = string.Format(strPrefix + "_{0:D}", nCount++);
                if (!nameSet.Contains(strName))
                    break;
                nTries++;
            }
            while (nTries < 10000);

            // If cannot generate unique name by appending count, generate by appending a random seed
            if (nameSet.Contains(strName))
            {
                Random rand = new Random(DateTime.Now.Millisecond);
                nIndex = 0;
                do
                {
                    strName = string.Format(strPrefix + "_{0:D}", rand.Next());
                    if (!nameSet.Contains(strName))
                        break;
                } while (++nIndex < 100);
            }

            // If can not generate unique name, return null
            if (nameSet.Contains(strName))
                strName = null;

            return strName;
        }

        /// <summary>
        /// report the managed exception for coresponding managed excpetion
        /// </summary>
        /// <param name="pException">Managed exception</param>
        public static void ReportManagedException(Exception pException)
        {
            if (pException != null)
            {
                while (true)
                {
                    PushError(pException.Message);

                    Exception innerException = pException.InnerException;

                    if (null == innerException)
                    {
                        break;
                    }

                    pException = innerException;
                }
            }
        }



        /// <summary>
        /// Invoke AutoCAD to ask it to show help
        /// </summary>
        /// <param name="contextHelpID">The context help ID considering in the help file</param>
        public static void ShowHelp(string contextHelpID)
        {
            // The empty first argument leaves the choice of help file to AutoCAD and only passes
            // the topic ID.
            Application.InvokeHelp("", contextHelpID);
        }
    
    }
}

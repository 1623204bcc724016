using System;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.EditorInput;
using AeccEarthWorkPlan.Lib.UnitSettings;

namespace AeccEarthWorkPlan.Lib
{
    public class PromptInput
    {
        #region PublicMethods

        /// <summary>
        /// Get a point to prompt which let the user enter a point in either a cartesian (x,y) or polar (distance<angle) format
        /// </summary>
        /// <param name="promptString">a message to prompt getting a point</param>
        /// <param name="point">the point</param>
        /// <returns>the PromptStatus of the operation.</returns>
        public static PromptStatus GetPoint(string promptString, out Point3d point)
        {
            // Origin is returned whenever the status is not OK, so check the status before using
            // the point.
            point = Point3d.Origin;
            try
            {
                PromptPointOptions option = new PromptPointOptions("\n" + promptString);
                option.AllowArbitraryInput = true;
                PromptPointResult result = EWPApplication.ActiveAcadEditor.GetPoint(option);
                if (result.Status == PromptStatus.OK)
                {
                    point = result.Value;
                }
                
                return result.Status;
            }
            catch (Autodesk.AutoCAD.Runtime.Exception ex)
            {
                // AutoCAD runtime errors are wrapped the same way as in PromptEntity.Get.
                throw new InvalidOperationException("Prompt point failed.", ex);
            }
        }

        #endregion
    }
}

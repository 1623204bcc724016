using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using System;
using System.Collections.Generic;
using Autodesk.AutoCAD.EditorInput;
using AeccEarthWorkPlan.Lib.UnitSettings;

namespace AeccEarthWorkPlan.Lib
{
    /// <summary>
    /// Wraps editor prompts for picking entities and reports the user's answer as a PromptStatus,
    /// with ObjectIds as outputs.
    /// </summary>
    public class PromptEntity
    {
        #region Public methods

        /// <summary>
        /// Prompt for select all of entities of specified type
        /// </summary>
        /// <param name="entityTypes">types of entities</param>
        /// <param name="message">the message prompt to specify properly entities</param>
        /// <param name="objectIds">ObjectIds of the specified entities</param>
        /// <returns>PromptStatus of the interactive operation</returns>
        public static PromptStatus Select(ICollection<System.Type> entityTypes, string message, out ObjectId[] objectIds)
        {
            List<TypedValue> filterValues = new List<TypedValue>();
            // The "<or" and "or>" markers bracket the type filters, so an entity of any one listed
            // type is accepted.
            filterValues.Add(new TypedValue((int)DxfCode.Operator, "<or"));
            foreach (System.Type entityType in entityTypes)
            {
                filterValues.Add(CreateEntityFilter(entityType));
            }
            filterValues.Add(new TypedValue((int)DxfCode.Operator, "or>"));
            SelectionFilter filter = new SelectionFilter(filterValues.ToArray());
            PromptSelectionOptions options = new PromptSelectionOptions();
            options.MessageForAdding = message;
            PromptSelectionResult result = EWPApplication.ActiveAcadEditor.GetSelection(options, filter);
            if (result.Status == PromptStatus.OK)
            {
                objectIds = result.Value.GetObjectIds();
            }
            else
            {
                // Cancel or any other non-OK status yields an empty array rather than null, so
                // callers can iterate without a null check.
                objectIds = new ObjectId[0];
            }
            return result.Status;
        }

        /// <summary>
        /// Prompt for specified type entity
        /// </summary>
        /// <param name="entityType">type of the entity</param>
        /// <param name="message">a message to prompt selecting the entity</param>
        /// <param name="rejectMessage">a reject message when satisfy the select</param>
        /// <param name="objectId">the ObjectId of the entity</param>
        /// <param name="pickedPoint">the point picked</param>
        /// <returns>the PromptStatus of the operation.</returns>
        public static PromptStatus Get(System.Type entityType, string message, string rejectMessage, out ObjectId objectId, out Point3d pickedPoint)
        {
            // Outputs are set before prompting so they hold Null and Origin whenever the status is
            // not OK.
            objectId = ObjectId.Null;
            pickedPoint = Point3d.Origin;
            try
            {
                PromptEntityOptions promptOptions = new PromptEntityOptions("\n" + message);
                promptOptions.SetRejectMessage("\n" + rejectMessage);
                // False allows classes derived from entityType as well, so any kind of Surface can
                // be picked.
                promptOptions.AddAllowedClass(entityType, false);
                PromptEntityResult promptEntityResult = EWPApplication.ActiveAcadEditor.GetEntity(promptOptions);
                if (promptEntityResult.Status == PromptStatus.OK)
                {
                    objectId = promptEntityResult.ObjectId;
                    pickedPoint = promptEntityResult.PickedPoint;
                }

                return promptEntityResult.Status;
            }
            catch (Autodesk.AutoCAD.Runtime.Exception ex)
            {
                // AutoCAD runtime errors are rethrown as InvalidOperationException with the
                // original as inner exception; a cancel comes back as a status, not as an
                // exception.
                throw new InvalidOperationException("Prompt entity failed.", ex);
            }
        }

        /// <summary>
        /// Prompt for specified type entity
        /// </summary>
        /// <param name="entityType">type of the entity</param>
        /// <param name="message">a message to prompt selecting the entity</param>
        /// <param name="rejectMessage">a reject message when satisfy the select</param>
        /// <param name="objectId">the ObjectId of the entity</param>
        /// <returns>the PromptStatus of the operation.</returns>
        public static PromptStatus Get(System.Type entityType, string message, string rejectMessage, out ObjectId objectId)
        {
            Point3d pickedPoint;
            return Get(entityType, message, rejectMessage, out objectId, out pickedPoint);
        }

        /// <summary>
        /// Get surface by selecting.
        /// </summary>
        /// <param name="objectId">The object id of the surface</param>
        /// <returns>The status of selection.</returns>
        public static PromptStatus GetSurface(out ObjectId objectId)
        {
            return Get(typeof(Autodesk.Civil.DatabaseServices.Surface), Properties.Resources.PromptSelSurface, Properties.Resources.str_PromptSurfaceReject, out objectId);
        }

        #endregion
       
        #region Private methods

        private static TypedValue CreateEntityFilter(System.Type entityType)
        {
            // DxfCode.Start matches on the DXF name of the runtime class registered for the
            // managed type.
            return new TypedValue((int)DxfCode.Start, RXObject.GetClass(entityType).DxfName);
        }

        #endregion
    }
}

/*
 * Overrides AutoCAD highlighting so that highlighting a viewport also shows a visual cue when the
 * print layout service enables cues. It can also highlight the viewport's non-rectangular clipping
 * entity. A list of highlighted ObjectIds makes the clip highlight happen only on the first
 * highlight of an id, and undo on its unhighlight. Unhighlighting always removes an existing cue
 * and resets the clip option, so callers must set HighlightClippingObject again before each
 * highlight that should include the clip. Both overrides end by calling the base behaviour.
 */
namespace Autodesk.Gis.Map.PrintLayout.UI.RolloverHighlight
{
    using Autodesk.AutoCAD.DatabaseServices;
    using System.Collections.Generic;

    /// <summary>
    /// A highlight overrule which shows visual cues on highlighted viewports
    /// and optionally highlights their clipping objects
    /// </summary>
    class AcMapVPHighlightOverrule : HighlightOverrule
    {
        private Entity m_currentEntity = null;
        private bool m_bHighlightClippingObj = false;

        // Member variables
        private List<ObjectId> m_objHighlighted = new List<ObjectId>();

        // Properties
        public bool HighlightClippingObject
        {
            get { return m_bHighlightClippingObj; }
            set { m_bHighlightClippingObj = value; }
        }

        /// <summary>
        /// The main event: override highlighting to use our own
        /// method of highlighting, if required
        /// </summary>
        public override void Highlight(Entity entity, FullSubentityPath subId,
            bool highlightAll)
        {
            m_currentEntity = entity;
            Viewport vp = entity as Viewport;
            // Cues are only created or refreshed when the entity is a Viewport and the service
            // setting allows visual cues.
            if (null != vp && Map.Platform.Internal.AcMapPrintLayoutService.GetEnableVisualCueForViewports())
            {
                Autodesk.Gis.Map.PrintLayout.UI.ViewportCues.AcMapVPVisualCueHelper vcHelper = PrintLayout.UI.ViewportCues.AcMapVPVisualCueHelper.GetInstance();
                // An existing cue for this viewport id is refreshed rather than duplicated.
                if (vcHelper.Cues.ContainsKey(vp.Id))
                {
                    vcHelper.UpdateCue(vp);
                }
                else
                {
                    vcHelper.AddCue(vp);
                }
            }

            // Repeated Highlight calls for the same id skip this block, so the clip entity is
            // highlighted once per highlight cycle.
            if (!m_objHighlighted.Contains(entity.ObjectId))
            {
                m_objHighlighted.Add(entity.ObjectId);

                // highlight clip object, if required
                if (m_bHighlightClippingObj)
                {
                    HighlightClipObj(vp.NonRectClipEntityId, true);
                }
            }

            base.Highlight(entity, subId, highlightAll);
        }

        public override void Unhighlight(Entity entity, FullSubentityPath subId,
            bool highlightAll)
        {
            m_currentEntity = entity;
            Viewport vp = entity as Viewport;
            // Cue removal does not check the enable setting, so cues made while it was on are
            // still cleared after it is turned off.
            if (null != vp)
            {
                Autodesk.Gis.Map.PrintLayout.UI.ViewportCues.AcMapVPVisualCueHelper vcHelper = PrintLayout.UI.ViewportCues.AcMapVPVisualCueHelper.GetInstance();
                if (vcHelper.Cues.ContainsKey(vp.Id))
                {
                    vcHelper.RemoveCue(vp.Id);
                }
            }

            if (m_objHighlighted.Contains(entity.ObjectId))
            {
                m_objHighlighted.Remove(entity.ObjectId);
                // The clip entity is left highlighted when Utils.ObjectSelected reports it, so a
                // selected clip outline keeps its highlight.
                if (vp != null && m_bHighlightClippingObj && !Utils.ObjectSelected(vp.NonRectClipEntityId))
                {
                    HighlightClipObj(vp.NonRectClipEntityId, false);
                }
                // Resetting here makes clip highlighting opt-in for each highlight cycle.
                m_bHighlightClippingObj = false;
            }

            base.Unhighlight(entity, subId, highlightAll);
        }
        
        public void HighlightClipObj(ObjectId clipObj, bool bHighlight)
        {
            // A null or invalid id returns before any transaction is started.
            if (clipObj.IsNull || !clipObj.IsValid)
            {
                return;
            }
            // Uses a transaction on the clip object's own database, opened for read only.
            using (Transaction trans = clipObj.Database.TransactionManager.StartTransaction())
            {
                Entity entity = trans.GetObject(clipObj, OpenMode.ForRead) as Entity;
                if (null != entity)
                {
                    if (bHighlight)
                    {
                        // Draw is called before Highlight or Unhighlight in both branches.
                        entity.Draw();
                        entity.Highlight();
                    }
                    else
                    {
                        entity.Draw();
                        entity.Unhighlight();
                    }
                }
                trans.Commit();
            }
        }

        /// <summary>
        /// True from an entity's first Highlight until its matching Unhighlight removes the id from
        /// the list.
        /// </summary>
        public bool ObjectHighlighted(ObjectId objId)
        {
            return m_objHighlighted.Contains(objId);
        }
    }
}

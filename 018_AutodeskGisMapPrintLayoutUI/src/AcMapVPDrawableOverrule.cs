/*
 * Adds a map background fill behind Map viewports on a layout and updates it as the user moves
 * between viewports. The singleton registers itself as the draw overrule for every Viewport and
 * subscribes to system variable changes when it is first requested. WorldDraw draws a solid in the
 * map's background colour under each non-current Map viewport whose map has a background colour
 * set. The CVPORT handler stores the new current viewport number and regenerates both the new and
 * the previous viewport, so the fill is added to one and removed from the other.
 */
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.GraphicsInterface;
using Autodesk.AutoCAD.Runtime;

using Autodesk.AutoCAD.ApplicationServices;

using Autodesk.Gis.Map.Platform.Internal;
using Autodesk.AutoCAD.Colors;

namespace Autodesk.Gis.Map.PrintLayout.UI
{
    public class AcMapVPDrawableOverrule : DrawableOverrule
    {
        /// <summary>
        /// Viewport number of the current viewport. WorldDraw leaves out the fill for this
        /// viewport. It starts at 1, which is the paper space viewport in AutoCAD.
        /// </summary>
        public int ActiveViewport
        {
            get{return m_nActiveViewport;}
            set{m_nActiveViewport = value;}
        }
        /// <summary>
        /// Lazily creates the single instance. Because of that, the overrule registration and the
        /// event subscription in the constructor run once per process.
        /// </summary>
        public static AcMapVPDrawableOverrule GetInstance()
        {
            if( null == m_drawOverrule )
            {
                m_drawOverrule = new AcMapVPDrawableOverrule();
            }
            return m_drawOverrule;
        }

        private int m_nActiveViewport = 1;

        private AcMapVPDrawableOverrule()
        {
            // Registers this object for the Viewport runtime class. The final true adds it to any
            // overrules already registered rather than replacing them.
            Overrule.AddOverrule(RXObject.GetClass(typeof(Viewport)), this, true);
            Application.SystemVariableChanged += new SystemVariableChangedEventHandler(Document_SystemVariableChanged);
        }

        /// <summary>
        /// The fill applies only when every condition holds: the viewport is not the current one,
        /// its number is above 1 or is -1, it is a known Map viewport, DrawViewportFirst is false,
        /// the map is associated and has a non-empty background colour, and the geometry can be
        /// resolved. The viewport's own graphics are drawn through base.WorldDraw in every case.
        /// </summary>
        public override bool WorldDraw(Drawable drawable, WorldDraw wd)
        {
            Viewport vp = (Viewport) drawable;
		    if( vp.Number != m_nActiveViewport )
		    {
			    if( vp.Number > 1 || vp.Number == -1  )
			    {
                    if( AcMapMapViewport.InstanceExists(vp.ObjectId))//only for MapViewport instances
				    {
					    // get hold of the corresponding Map object 
                        AcMapMapViewport amVp = AcMapMapViewport.GetInstance(vp.ObjectId);
					    Point2d ptInsert;
                        Point2d ptTopRight;
                        Matrix2d mTransform;

                        // DrawViewportFirst is read first, and reading it also refreshes the
                        // static flag that the CVPORT handler checks.
                        if (!DrawViewportFirst && amVp != null && amVp.IsAssociated && !string.IsNullOrEmpty(amVp.AssociatedMap.GetBackgroundColor() ) && Utils.GetViewportGeometry(vp, out ptInsert, out ptTopRight, out mTransform))
					    {
						    Point2d ptTopLeft = new Point2d(ptInsert.X, ptTopRight.Y);
						    Point2d ptBottomRight = new Point2d(ptTopRight.X, ptInsert.Y);

                            // Solid takes its corners in Z order (bottom-left, top-left,
                            // bottom-right, top-right) to fill a rectangle. For example, an insert
                            // point of (0,0) and a top-right of (10,5) give (0,0), (0,5), (10,0),
                            // (10,5), each transformed by mTransform.
                            Solid solidBG = new Solid(Utils.Point2dtoPoint3d(ptInsert.TransformBy(mTransform)),
                                Utils.Point2dtoPoint3d(ptTopLeft.TransformBy(mTransform)),
                                Utils.Point2dtoPoint3d(ptBottomRight.TransformBy(mTransform)),
                                Utils.Point2dtoPoint3d(ptTopRight.TransformBy(mTransform)));

						    solidBG.Color = Utils.String2AcadColor( amVp.AssociatedMap.GetBackgroundColor());

                            // A point entity at the transformed top-right corner, drawn in the
                            // viewport's colour right after the fill.
                            DBPoint insertPoint = new DBPoint(Utils.Point2dtoPoint3d(ptTopRight.TransformBy(mTransform)));
                            // Make sure the properties of the new entity are the defaults for the current database
                            insertPoint.SetDatabaseDefaults();
                            insertPoint.Color = vp.Color;

                            wd.Geometry.Draw(solidBG);
                            wd.Geometry.Draw(insertPoint);
					    }
				    }
			    }

		    }
            return base.WorldDraw(drawable, wd);
        }

        private static bool m_bVPDrawFirst = true;
        /// <summary>
        /// This getter has a side effect. It copies Utils.DrawViewportFirst into the static
        /// m_bVPDrawFirst, which is the only place that field is refreshed.
        /// </summary>
        private bool DrawViewportFirst { get { return m_bVPDrawFirst = Utils.DrawViewportFirst; } }

        private static AcMapVPDrawableOverrule m_drawOverrule = null;

        /// <summary>
        /// Ignored in model space. For example, moving from viewport 3 to viewport 2 sets
        /// ActiveViewport to 2 and regenerates viewport 2, which now drops its fill, and viewport
        /// 3, which now gets one. Viewport 1 is never regenerated here.
        /// </summary>
        public void Document_SystemVariableChanged(object sender, SystemVariableChangedEventArgs e)
        {
            if (Application.DocumentManager.MdiActiveDocument.Database.TileMode)
                return;

            if ("CVPORT" == e.Name && e.Changed)
            {
                // Uses the flag value cached by the last WorldDraw read of DrawViewportFirst. When
                // viewports draw first, no fill is maintained, so nothing needs to be regenerated.
                if (!m_bVPDrawFirst)
                {
                    short nCurVp = (short)Application.GetSystemVariable("CVPORT");

                    // A CVPORT change event that leaves the value the same as the stored one is
                    // treated as a no-op.
                    if (AcMapVPDrawableOverrule.GetInstance().ActiveViewport == nCurVp)
                        return;

                    int nPreVp = AcMapVPDrawableOverrule.GetInstance().ActiveViewport;

                    AcMapVPDrawableOverrule.GetInstance().ActiveViewport = nCurVp;

                    AcMapMapViewport amCurVp = null;

                    //regen new cvport
                    if (1 != nCurVp)
                    {
                        ObjectId cvpId = Application.DocumentManager.MdiActiveDocument.Editor.ViewportIdFromNumber(nCurVp);
                        AcMapMapViewport amNewCurVp = AcMapMapViewport.GetInstance(cvpId);

                        amCurVp = amNewCurVp;
                        if (amCurVp != null && amCurVp.IsAssociated && !string.IsNullOrEmpty(amCurVp.AssociatedMap.GetBackgroundColor()))
                        {
                            // The regeneration makes WorldDraw run again for this viewport under
                            // the new ActiveViewport value. It happens only when a fill is
                            // relevant, meaning the map is associated and has a background colour.
                            AcMapMapViewport.RegenViewport(cvpId);
                        }
                    }

                    //regen previous cvport
                    if (1 != nPreVp)
                    {
                        ObjectId cvpId1 = Application.DocumentManager.MdiActiveDocument.Editor.ViewportIdFromNumber(nPreVp);
                        AcMapMapViewport amPreVp = AcMapMapViewport.GetInstance(cvpId1);

                        amCurVp = amPreVp;
                        if (amCurVp != null && amCurVp.IsAssociated && !string.IsNullOrEmpty(amCurVp.AssociatedMap.GetBackgroundColor()))
                        {
                            AcMapMapViewport.RegenViewport(cvpId1);
                        }
                    }
                }
            }
        }
    }
}

/*
 * Rubber-bands a rectangle while the user picks its opposite corner. The first corner is fixed in
 * the constructor. Each Sampler call acquires the cursor point as the second corner, and
 * ViewportDraw outlines the rectangle from the two. After the drag, the caller reads TopLeft and
 * BottomRight.
 */
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.EditorInput;

namespace Autodesk.Gis.Map.PrintLayout.UI
{
    class RectangleJig
        : DrawJig
    {
        private Point3d topLeft;
        private Point3d bottomRight;

        public RectangleJig(Point3d topLeft)
        {
            this.topLeft = topLeft;
            // Both corners start equal, so the rectangle begins as a single point.
            this.bottomRight = topLeft;
        }

        public Point3d TopLeft
        {
            get { return topLeft; }
        }

        public Point3d BottomRight
        {
            get { return bottomRight; }
        }

        protected override bool WorldDraw(Autodesk.AutoCAD.GraphicsInterface.WorldDraw draw)
        {
            // Returning false makes AutoCAD call ViewportDraw, where the outline is drawn.
            return false;
        }

        protected override void ViewportDraw(Autodesk.AutoCAD.GraphicsInterface.ViewportDraw vd)
        {
            Point3dCollection collection = new Point3dCollection();
            collection.Add(topLeft);
            // The corners go around the rectangle, e.g. first corner (0,10) and second corner
            // (5,0) give (0,10), (5,10), (5,0), (0,0).
            collection.Add(new Point3d(bottomRight.X, topLeft.Y, topLeft.Z));
            collection.Add(bottomRight);
            collection.Add(new Point3d(topLeft.X, bottomRight.Y, bottomRight.Z));
            vd.Geometry.Polygon(collection);
        }

        protected override SamplerStatus Sampler(JigPrompts prompts)
        {
            JigPromptPointOptions userInputProp = new JigPromptPointOptions();
            userInputProp.Message = "\n" + Properties.Resources.SpecifyAnotherPoint;

            PromptPointResult propResult = prompts.AcquirePoint(userInputProp);

            // Only an OK prompt result moves the second corner; for any other status it keeps its
            // last value.
            if (propResult.Status == PromptStatus.OK)
            {
                Point3d newBottomRight = propResult.Value;
                // When the cursor has not moved, NoChange is returned so the jig does not redraw.
                if (newBottomRight != this.bottomRight)
                {
                    this.bottomRight = newBottomRight;
                }
                else
                {
                    return SamplerStatus.NoChange;
                }
            }

            if (propResult.Status == PromptStatus.OK)
            {
                this.bottomRight = propResult.Value;
            }
            return SamplerStatus.OK;
        }
    }
}

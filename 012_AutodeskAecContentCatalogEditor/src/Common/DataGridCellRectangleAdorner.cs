/*
 * Adorner that paints a faint green-yellow fill with a navy 1-unit outline over a data grid cell.
 * A signed offset stretches the rectangle beyond the cell, downward or upward.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;


namespace Autodesk.Aec.Content.CatalogEditor.Common
{
    public class DataGridCellRectangleAdorner : System.Windows.Documents.Adorner
    {
        private double offset;

        public DataGridCellRectangleAdorner(DataGridCell cell, double offset) : base(cell)
        {
            this.offset = offset;
        }

        protected override void OnRender(DrawingContext drawingContext)
        {
            DataGridCell dataGridCell = this.AdornedElement as DataGridCell;
            Point point1, point2;
            // A zero or positive offset moves the bottom edge down. A negative offset moves the
            // top edge up. For a cell 40 high, an offset of 20 gives y 0 to 60, and an offset of
            // -20 gives y -20 to 40.
            if (this.offset >= 0)
            {
                point1 = new Point(0, 0);
                point2 = new Point(dataGridCell.ActualWidth, dataGridCell.ActualHeight + this.offset);
            }
            else
            {
                point1 = new Point(0, this.offset);
                point2 = new Point(dataGridCell.ActualWidth, dataGridCell.ActualHeight);
            }
            Rect rect = new Rect(point1, point2);
            SolidColorBrush halfTransparentBrush = new SolidColorBrush(Colors.GreenYellow);
            // Fill opacity of 0.1 keeps the cell contents visible beneath the highlight.
            halfTransparentBrush.Opacity = 0.1;
            Pen pen = new Pen(new SolidColorBrush(Colors.Navy), 1);
            drawingContext.DrawRectangle(halfTransparentBrush, pen, rect);
        }
    }
}

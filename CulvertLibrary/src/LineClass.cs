using System.Drawing;
using System.Drawing.Drawing2D;

namespace CulvertLibrary
{
    /// <summary>
    /// Holds a line's end points together with its pen colour, dash style and width; a new line
    /// starts at zero length with solid black.
    /// </summary>
    public class LineClass
    {
        public LineClass() : this(new PointClass(), new PointClass())
        {
        }

        public LineClass(PointClass startPoint, PointClass endPoint)
            : this(startPoint, endPoint, Color.Black, DashStyle.Solid, 0.0)
        {
        }

        public LineClass(PointClass startPoint, PointClass endPoint, Color color, DashStyle lineType, double lineWidth)
        {
            StartPoint = startPoint;
            EndPoint = endPoint;
            Color = color;
            LineType = lineType;
            LineWidth = lineWidth;
        }

        public PointClass StartPoint { get; set; }
        public PointClass EndPoint { get; set; }
        public Color Color { get; set; }
        public DashStyle LineType { get; set; }
        public double LineWidth { get; set; }

        /// <summary>
        /// The X-Z rectangle from the line's start to its end: its width and height are negative
        /// where the line runs back, and a level line has zero height.
        /// </summary>
        public RectangleF Bounds
        {
            get
            {
                return new RectangleF((float)StartPoint.X, (float)StartPoint.Z,
                    (float)(EndPoint.X - StartPoint.X), (float)(EndPoint.Z - StartPoint.Z));
            }
        }
    }
}

/*
 * Holds the geometry and drawing style of an arc: centre, radius, start and end points, start and
 * end angles, colour and dash style. The three points are created in the constructor and have
 * private setters, so callers change them only through their coordinates, and CopyDataTo writes
 * values into the destination's own point objects instead of handing it these ones.
 */
using System.Drawing.Drawing2D;

namespace CulvertLibrary
{
    public class ArcClass
    {
        public ArcClass()
        {
            // default conatructor
            Centre = new PointClass();
            // Each arc gets its own three PointClass objects here; radius and both angles start at
            // zero and the style at solid black.
            StartPoint = new PointClass();
            EndPoint = new PointClass();
            Radius = 0.0;
            StartAngle = 0.0;
            EndAngle = 0.0;
            Color = System.Drawing.Color.Black;
            LineType = DashStyle.Solid;
        }

        public PointClass Centre
        {
            get;
            private set;
        }

        public double Radius
        {
            get;
            set;
        }

        public PointClass StartPoint
        {
            get;
            private set;
        }

        public PointClass EndPoint
        {
            get;
            private set;
        }

        public double StartAngle
        {
            get;
            set;
        }

        public double EndAngle
        {
            get;
            set;
        }

        public System.Drawing.Color Color
        {
            get;
            set;
        }

        public DashStyle LineType
        {
            get;
            set;
        }

        /// <summary>
        /// Copies this <see cref="ArcClass"/> to another one
        /// </summary>
        /// <param name="destObj">Destination object</param>
        public void CopyDataTo(ref ArcClass destObj)
        {
            // Coordinates go one by one into the points dest already owns, so afterwards the two
            // arcs still share no PointClass and editing one does not move the other; a null dest
            // throws here before anything is copied.
            destObj.Centre.X = this.Centre.X;
            destObj.Centre.Y = this.Centre.Y;
            destObj.Centre.Z = this.Centre.Z;
            destObj.Radius = this.Radius;
            destObj.StartPoint.X = this.StartPoint.X;
            destObj.StartPoint.Y = this.StartPoint.Y;
            destObj.StartPoint.Z = this.StartPoint.Z;
            destObj.EndPoint.X = this.EndPoint.X;
            destObj.EndPoint.Y = this.EndPoint.Y;
            destObj.EndPoint.Z = this.EndPoint.Z;
            destObj.StartAngle = this.StartAngle;
            destObj.EndAngle = this.EndAngle;
            destObj.Color = this.Color;
            destObj.LineType = this.LineType;
        }
    }
}

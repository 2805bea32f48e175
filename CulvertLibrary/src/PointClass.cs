/*
 * Holds a 3D coordinate plus a Locked flag and turns it into other forms: a copy, a value copied
 * into an existing object, a three-element array, a display string or a Point3.
 */
namespace CulvertLibrary
{
    using System.Diagnostics;


    [DebuggerDisplay("{ToString}")]
    public class PointClass
    {
        #region "Constructors"

        public PointClass()
        {
        }

        public PointClass(double x, double y, double z)
        {
            this.X = x;
            this.Y = y;
            this.Z = z;
        }

        public PointClass(double x, double y, double z, bool locked)
        {
            this.X = x;
            this.Y = y;
            this.Z = z;
            this.Locked = locked;
        }
        #endregion

        #region "Data Elements"
        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }
        public bool Locked { get; set; }
        #endregion

        #region "Methods"
        /// <summary>
        /// Makes a new instance that carries over all four values, including Locked.
        /// </summary>
        public PointClass Clone()
        {
            return new PointClass(this.X, this.Y, this.Z, this.Locked);
        }

        /// <summary>
        /// Overwrites the destination's values in place, so the caller's existing object changes;
        /// destObj must not be null.
        /// </summary>
        public void CopyDataTo(ref PointClass destObj)
        {
            destObj.X = this.X;
            destObj.Y = this.Y;
            destObj.Z = this.Z;
            destObj.Locked = this.Locked;
        }

        /// <summary>
        /// Returns the values in the order X, Y, Z; Locked is left out.
        /// </summary>
        public double[] ToArray()
        {
            double[] retPoint = new double[3];
            retPoint[0] = this.X;
            retPoint[1] = this.Y;
            retPoint[2] = this.Z;
            return retPoint;
        }

        public override string ToString()
        {
            // Rounds each value to one decimal, e.g. (1, 2.04, -3) gives "1.0, 2.0, -3.0".
            return string.Format("{0:F1}, {1:F1}, {2:F1}", this.X, this.Y, this.Z);
        }

        /// <summary>
        /// Copies only X, Y and Z; the Locked flag is not carried over.
        /// </summary>
        public Point3 ToPoint3()
        {
            Point3 retP3 = new Point3();
            retP3.X = X;
            retP3.Y = Y;
            retP3.Z = Z;
            return retP3;
        }


        #endregion
    }
}

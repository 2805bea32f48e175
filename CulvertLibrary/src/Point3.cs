namespace CulvertLibrary
{
    /// <summary>
    /// A plain 3D point held by value, for the geometry routines; PointClass is the reference
    /// counterpart that drawings keep.
    /// </summary>
    public struct Point3
    {
        public double X;
        public double Y;
        public double Z;

        public Point3(double x, double y, double z)
        {
            X = x;
            Y = y;
            Z = z;
        }

        /// <summary>
        /// Lets a Point3 stand wherever a PointClass is asked for, as LineClass's constructors are
        /// called with either.
        /// </summary>
        public static implicit operator PointClass(Point3 p)
        {
            return new PointClass(p.X, p.Y, p.Z);
        }
    }
}

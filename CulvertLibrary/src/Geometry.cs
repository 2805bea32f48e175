/*
 * Plane and 3D coordinate geometry on Point3 values, using bearings where zero points along +Y and
 * the bearing grows clockwise toward +X. LocatePoint steps d·sin and d·cos from a point, and
 * CalcDistAndAngle turns two points back into a distance and a bearing in [0, 2π]. The line,
 * segment, circle and arc intersections are built from that pair. The tangent-circle solvers
 * reduce squared tangency conditions to SolveEqQuadratic or SolveEqType1, then confirm each root
 * by crossing offset circles and testing side and sweep order. Calls share no state and report
 * through out and ref parameters plus a bool.
 */
using System;
using System.Linq;

namespace CulvertLibrary
{
    public static class Geometry
    {
        /// <summary>
        /// Returns 1 when p is right of the line through a along bearing (facing along it), -1 when
        /// left, and 0 when p is on the line or no foot is found. Example: a = (0,0), bearing 0, p
        /// = (3,5) has its foot at (0,5) and bearing π/2 from foot to p, so 1; p = (-3,5) gives
        /// 3π/2, so -1.
        /// </summary>
        public static short WhichSideOfLine(Point3 a, double bearing, Point3 p)
        {
            Point3 b = new Point3();
            b = LocatePoint(a, 10, bearing);
            double bAng, bDist, pAng;
            // The round trip through LocatePoint rewrites bearing into [0, 2π]; for example -π/2
            // comes back as 3π/2.
            CalcDistAndAngle(a, b, out bDist, out bearing);
            b = LocatePoint(p, 10, bearing + (Math.PI / 2));
            CalcDistAndAngle(p, b, out bDist, out pAng);
            // Foot of the perpendicular from p: the line through a crossed with the line through p
            // at pAng, which is bearing + π/2.
            if (!LBLBIntersect(a, bearing, p, pAng, out b)) return 0;
            CalcDistAndAngle(b, p, out bDist, out bAng);
            if (bDist == 0) return 0;
            // Both sines and cosines flip sign for the opposite direction, so a point on the left
            // never matches pAng here.
            if (IsAnglesEqual(pAng, bAng, 3)) return 1;
            return -1;
        }

        /// <summary>
        /// X moves by distance·sin(bearing) and Y by distance·cos(bearing): from (0,0), distance 10
        /// at bearing π/2 gives (10,0). Z is not copied from p, and a negative distance steps
        /// backwards.
        /// </summary>
        public static Point3 LocatePoint(Point3 p, double distance, double bearing)
        {
            return new Point3
            {
                X = p.X + distance * Math.Sin(bearing),
                Y = p.Y + distance * Math.Cos(bearing)
            };
        }

        /// <summary>
        /// With dY nonzero, the bearing is atan(dX/dY) shifted by π for southward vectors and by 2π
        /// for north-west ones; with dY zero it is π/2 or 3π/2. From (0,0): to (1,1) gives π/4, to
        /// (-1,1) gives 7π/4, to (0,-1) gives π. Equal points give length 0 and bearing π/2.
        /// </summary>
        public static void CalcDistAndAngle(Point3 p1, Point3 p2, out double length, out double bearing)
        {
            double dX = p2.X - p1.X;
            double dY = p2.Y - p1.Y;
            length = Math.Sqrt(Math.Pow(dX, 2) + Math.Pow(dY, 2));
            bearing = Math.PI / 2;
            if (dX < 0) bearing += Math.PI;
            if (dY != 0)
            {
                bearing = Math.Atan(dX / dY);
                if (dY < 0) bearing += Math.PI;
                else if (dX < 0) bearing += (2 * Math.PI);
            }
            while (bearing > 2 * Math.PI)
                bearing -= 2 * Math.PI;
        }

        /// <summary>
        /// Clockwise angle at p2 from the ray toward p1 to the ray toward p3, in [0, 2π). With
        /// leftAng 7π/4 and rightAng π/4 the first branch gives 2π - 7π/4 + π/4 = π/2. Coincident
        /// rays give 0. The tangent solvers compare two such sweeps to learn which contact comes
        /// first.
        /// </summary>
        public static double CalcAngle(Point3 p1, Point3 p2, Point3 p3)
        {
            double leftAng, rightAng, length;
            CalcDistAndAngle(p2, p1, out length, out leftAng);
            CalcDistAndAngle(p2, p3, out length, out rightAng);
            if (leftAng > rightAng)
                return (2 * Math.PI - leftAng + rightAng);
            if (leftAng < rightAng)
                return (rightAng - leftAng);
            return 0.0;
        }

        /// <summary>
        /// Crosses the infinite line through j at bearing a1 with the circle (k, r). fX is where
        /// k's foot falls along the line, fY is k's offset from it, and the half chord is √(r² −
        /// fY²). f is fX minus the half chord and g is fX plus it, either possibly behind j.
        /// Example: j = (0,0), a1 = 0, k = (0,5), r = 3 gives f = (0,2), g = (0,8). A tangent line
        /// gives f equal to g.
        /// </summary>
        public static bool LCIntersect(Point3 j, double a1, Point3 k, double r, out Point3 f, out Point3 g)
        {
            double x, xDist;
            Point3 c = new Point3(); c = j;
            CalcDistAndAngle(c, k, out xDist, out x);
            x -= a1;
            double fX = xDist * Math.Cos(x), fY = xDist * Math.Sin(x);
            double fDist = Math.Pow(r, 2) - Math.Pow(fY, 2);
            if (fDist < 0) { f = new Point3(); g = new Point3(); return false; }
            fDist = Math.Sqrt(fDist);
            xDist = fX - fDist;
            f = LocatePoint(c, xDist, a1);
            xDist = fDist + fX;
            g = LocatePoint(c, xDist, a1);
            return true;
        }

        /// <summary>
        /// Law of cosines: cos θ = (r1² + d² − r2²)/(2·r1·d) is the angle at c1 between the centre
        /// line and each crossing. The Atan form below is arccos of that value. p is at bearing x −
        /// θ, left of c1→c2, and q at x + θ. Example: c1 = (0,0), r1 = 5, c2 = (0,8), r2 = 5 gives
        /// 0.8, p = (−3,4), q = (3,4).
        /// </summary>
        public static bool CCIntersect(Point3 c1, double r1, Point3 c2, double r2, out Point3 p, out Point3 q)
        {
            double d, x;
            CalcDistAndAngle(c1, c2, out d, out x);
            double a = 2 * (r1 * d);
            // Coincident centres or a first radius of zero or less make this non-positive. The LCC
            // solvers pass r_s − r1 as that radius, so this also rejects roots smaller than r1.
            if (a <= 0) { p = new Point3(); q = new Point3(); return false; }
            double theta = (Math.Pow(r1, 2) + Math.Pow(d, 2) - Math.Pow(r2, 2)) / a;
            if (Math.Abs(theta) > 1) { p = new Point3(); q = new Point3(); return false; }
            // ±1 are set directly, so the square root of zero is never divided by.
            if (theta == 1)
                theta = 0;
            else if (theta == -1)
                theta = Math.PI;
            else
                theta = Math.Atan(theta / Math.Sqrt(theta * theta * -1 + 1) * -1) + Math.PI / 2;
            x -= theta;
            p = LocatePoint(c1, r1, x);
            x += (theta + theta);
            q = LocatePoint(c1, r1, x);
            return true;
        }

        /// <summary>
        /// Outer common tangent passing on the right of c1→c2. Both contacts lie at bearing cAng +
        /// arccos((r1 − r2)/d) from their centres, so the radii to them are parallel. Example: c1 =
        /// (0,0), c2 = (10,0), both radii 2 gives bearing π, p1 = (0,−2), p2 = (10,−2). Returns
        /// false for equal centres or when |r1 − r2| &gt; d.
        /// </summary>
        public static bool CCOutRightTangent(Point3 c1, double r1, Point3 c2, double r2, out Point3 p1, out Point3 p2)
        {
            p1 = new Point3();
            p2 = new Point3();
            double cDist, cAng;
            CalcDistAndAngle(c1, c2, out cDist, out cAng);
            if (cDist == 0) return false;
            double theta = (r1 - r2) / cDist;
            if (Math.Abs(theta) > 1) return false;
            cAng += Math.Atan(theta / Math.Sqrt(theta * theta * -1 + 1) * -1) + Math.PI / 2;
            p1 = LocatePoint(c1, r1, cAng);
            p2 = LocatePoint(c2, r2, cAng);
            return true;
        }

        /// <summary>
        /// Each arc covers the bearings met turning clockwise from its end angle to its start
        /// angle, wrapping through zero; equal angles cover nothing. The circle crossings are
        /// tested in turn against both arcs. On success p and q hold the passing crossings, with a
        /// single passing one copied into both.
        /// </summary>
        public static bool AAIntersect(Point3 c1, double r1, double sAng1, double eAng1,
            Point3 c2, double r2, double sAng2, double eAng2,
            out Point3 p, out Point3 q)
        {
            bool onArcs = false;
            bool found = false;
            p = new Point3();
            q = new Point3();
            if (CCIntersect(c1, r1, c2, r2, out p, out q))
            {
                double x, sAng, eAng, cAng;
                Point3 pt;
                Point3 c = p;
                for (short j = 1; j <= 2; j++)
                {
                    onArcs = false;

                    // Any start or end value, negative or above 2π, is compared after being mapped
                    // into [0, 2π] by this round trip.
                    pt = LocatePoint(c1, 10, sAng1);
                    CalcDistAndAngle(c1, pt, out x, out sAng);
                    pt = LocatePoint(c1, 10, eAng1);
                    CalcDistAndAngle(c1, pt, out x, out eAng);
                    CalcDistAndAngle(c1, c, out x, out cAng);

                    if (sAng < eAng)
                    {
                        if ((cAng >= 0 && cAng <= sAng) || (cAng >= eAng && cAng <= 2 * Math.PI)) onArcs = true;
                    }
                    else if (sAng > eAng)
                    {
                        if (cAng >= 0 && cAng <= sAng && cAng >= eAng && cAng <= 2 * Math.PI) onArcs = true;
                    }

                    if (onArcs)
                    {
                        onArcs = false;
                        pt = LocatePoint(c2, 10, sAng2);
                        CalcDistAndAngle(c2, pt, out x, out sAng);
                        pt = LocatePoint(c2, 10, eAng2);
                        CalcDistAndAngle(c2, pt, out x, out eAng);
                        CalcDistAndAngle(c2, c, out x, out cAng);

                        if (sAng < eAng)
                        {
                            if ((cAng >= 0 && cAng <= sAng) || (cAng >= eAng && cAng <= 2 * Math.PI)) onArcs = true;
                        }
                        else if (sAng > eAng)
                        {
                            if (cAng >= 0 && cAng <= sAng && cAng >= eAng && cAng <= 2 * Math.PI) onArcs = true;
                        }
                    }

                    // A first candidate that fails is replaced by q, so a later hit on q lands in
                    // p.
                    if (onArcs) found = true;
                    else if (!onArcs && !found) p = q;
                    c = q;
                }
                // Reached only when the first candidate passed and the second failed, so both
                // outputs carry the first.
                if (!onArcs && found) q = p;
            }
            return found;
        }

        public static bool LBLBIntersect(Point3 p1, double a1, Point3 p2, double a2, out Point3 p)
        {
            double fDist, xDist, x, slope;
            CalcDistAndAngle(p1, p2, out xDist, out x);
            x -= a1;
            double fX = xDist * Math.Cos(x), fY = xDist * Math.Sin(x);
            slope = Math.PI / 2 + (a2 - a1);
            xDist = Math.Cos(slope);
            if (Math.Abs(xDist) < 0.0002) { p = new Point3(); return false; }
            fX = fX + fY * Math.Tan(slope);
            fY = fY / xDist;
            p = LocatePoint(p1, fX, a1);
            return true;
        }

        /// <summary>
        /// Returns only the point; for near-parallel lines this is the new Point3 from the out
        /// overload.
        /// </summary>
        public static Point3 LBLBIntersect(Point3 p1, double a1, Point3 p2, double a2)
        {
            Point3 p;
            LBLBIntersect(p1, a1, p2, a2, out p);
            return p;
        }

        /// <summary>
        /// Crosses segment p2→p3 with the infinite line through p1 at bearing. dist is how far from
        /// p2 toward p3 the crossing lies, and along is its distance from p1. Unless the two are
        /// near parallel, p4 is set even when the result is false. Example: p1 = (0,0), bearing 0,
        /// segment (−5,3)→(5,3) gives along 3, dist 5, p4 = (0,3), true.
        /// </summary>
        public static bool LSLBIntersect(Point3 p2, Point3 p3, Point3 p1, double bearing, out Point3 p4)
        {
            p4 = new Point3();
            double d23, d12, x23, x12;
            CalcDistAndAngle(p2, p3, out d23, out x23);
            CalcDistAndAngle(p1, p2, out d12, out x12);
            double dTanX, dTanY, along, dist;
            double fAng = x12 - bearing;
            dTanX = d12 * Math.Cos(fAng);
            dTanY = d12 * Math.Sin(fAng);
            fAng = x23 + (Math.PI / 2 - bearing);
            // cos(fAng) equals −sin of the angle between the segment and the line.
            if (Math.Abs(Math.Cos(fAng)) < 0.002) return false;
            along = dTanX + dTanY * Math.Tan(fAng);
            dist = dTanY / Math.Cos(fAng);
            p4 = LocatePoint(p1, along, bearing);
            // True only for 0 ≤ dist ≤ d23, ends included.
            if (dist < 0) return false;
            if (dist >= 0 && dist <= d23) return true;
            if (dist > d23) return false;
            return false;
        }

        public static Point3 LSLBIntersect(Point3 p2, Point3 p3, Point3 p1, double bearing)
        {
            Point3 p4;
            LSLBIntersect(p2, p3, p1, bearing, out p4);
            return p4;
        }

        /// <summary>
        /// Line-and-arc crossing using AAIntersect's clockwise-from-eAng-to-sAng coverage. A
        /// negative end angle gets one 2π added, and other values are used as given. If only one
        /// crossing is on the arc, both p and q take it. A line missing the circle gives new points
        /// and false.
        /// </summary>
        public static bool LBAIntersect(Point3 a1, double A, Point3 c, double r, double sAng, double eAng, out Point3 p, out Point3 q)
        {

            bool pOnArc = false, qOnArc = false;
            if (LCIntersect(a1, A, c, r, out p, out q))
            {
                double sAng_abs, eAng_abs, a_abs;
                if (sAng < 0) sAng_abs = 2 * Math.PI + sAng; else sAng_abs = sAng;
                if (eAng < 0) eAng_abs = 2 * Math.PI + eAng; else eAng_abs = eAng;
                double pDist, pAng;
                CalcDistAndAngle(c, p, out pDist, out pAng);
                if (sAng_abs < eAng_abs)
                {
                    if ((pAng >= 0 && pAng <= sAng_abs) || (pAng >= eAng_abs && pAng <= 2 * Math.PI)) pOnArc = true;
                }
                else if (sAng_abs > eAng_abs)
                {
                    if (pAng >= 0 && pAng <= sAng_abs && pAng >= eAng_abs && pAng <= 2 * Math.PI) pOnArc = true;
                }
                CalcDistAndAngle(c, q, out pDist, out pAng);
                if (sAng_abs < eAng_abs)
                {
                    if ((pAng >= 0 && pAng <= sAng_abs) || (pAng >= eAng_abs && pAng <= 2 * Math.PI)) qOnArc = true;
                }
                else if (sAng_abs > eAng_abs)
                {
                    if (pAng >= 0 && pAng <= sAng_abs && pAng >= eAng_abs && pAng <= 2 * Math.PI) qOnArc = true;
                }
                if (pOnArc && !qOnArc) q = p;
                else if (!pOnArc && qOnArc) p = q;
            }
            return (pOnArc || qOnArc);
        }

        /// <summary>
        /// Fits a circle of given radius rad that lies left of the line through p2 at ang and
        /// touches (c, r) from outside. Its centre lies on the line offset rad to the left, at r +
        /// rad from c. LCIntersect finds it, and the candidate nearer the back of the line is
        /// taken. p1 becomes the line contact, s is ang + π/2 unwrapped, and e is the bearing from
        /// cen toward c.
        /// </summary>
        public static bool FitLeftTangentCurve(ref Point3 p1, Point3 p2, double ang, Point3 c, double r, double rad, out Point3 cen, out double s, out double e)
        {
            cen = new Point3();
            s = 0; e = 0;
            double dist;

            Point3 p3 = new Point3(); p3 = LocatePoint(p2, rad, ang - Math.PI / 2);
            Point3 pp;
            if (!LCIntersect(p3, ang, c, r + rad, out cen, out pp)) return false;
            // A grazing offset line yields one candidate twice, and exact equality of the two
            // counts as no fit.
            if (cen.X == pp.X && cen.Y == pp.Y) return false;
            p1 = LocatePoint(cen, rad, ang + Math.PI / 2);
            s = Math.PI / 2 + ang;
            CalcDistAndAngle(cen, c, out dist, out e);
            return true;
        }

        /// <summary>
        /// Enclosing variant: the circle still lies left of the line but contains (c, r), so its
        /// centre is rad − r from c and rad must be at least r. Here s is measured and lies in [0,
        /// 2π].
        /// </summary>
        public static bool FitLeftTangentCurve2(ref Point3 p1, Point3 p2, double ang, Point3 c, double r, double rad, out Point3 cen, out double s, out double e)
        {
            cen = new Point3();
            s = 0; e = 0;
            double dist;

            if (rad < r) return false;
            Point3 p3 = new Point3(); p3 = LocatePoint(p2, rad, ang - Math.PI / 2);
            Point3 pp;
            if (!LCIntersect(p3, ang, c, rad - r, out cen, out pp)) return false;
            if (cen.X == pp.X && cen.Y == pp.Y) return false;
            p1 = LocatePoint(cen, rad, ang + Math.PI / 2);
            CalcDistAndAngle(cen, p1, out dist, out s);
            CalcDistAndAngle(cen, c, out dist, out e);
            return true;
        }

        /// <summary>
        /// Right-hand mirror: centre offset to the right and p1 at ang − π/2. The roles swap, so e
        /// is the unwrapped bearing to the line contact and s the bearing toward c.
        /// </summary>
        public static bool FitRightTangentCurve(ref Point3 p1, Point3 p2, double ang, Point3 c, double r, double rad, out Point3 cen, out double s, out double e)
        {
            cen = new Point3();
            s = 0; e = 0;
            double dist;

            Point3 p3 = new Point3(); p3 = LocatePoint(p2, rad, ang + Math.PI / 2);
            Point3 pp;
            if (!LCIntersect(p3, ang, c, r + rad, out cen, out pp)) return false;
            if (cen.X == pp.X && cen.Y == pp.Y) return false;
            p1 = LocatePoint(cen, rad, ang - Math.PI / 2);
            e = ang - Math.PI / 2;
            CalcDistAndAngle(cen, c, out dist, out s);
            return true;
        }

        /// <summary>
        /// Right-hand enclosing fit with centre rad − r from c. e is measured to p1 and s toward c,
        /// both in [0, 2π].
        /// </summary>
        public static bool FitRightTangentCurve2(ref Point3 p1, Point3 p2, double ang, Point3 c, double r, double rad, out Point3 cen, out double s, out double e)
        {
            cen = new Point3();
            s = 0; e = 0;
            double dist;

            if (rad < r) return false;
            Point3 p3 = new Point3(); p3 = LocatePoint(p2, rad, ang + Math.PI / 2);
            Point3 pp;
            if (!LCIntersect(p3, ang, c, rad - r, out cen, out pp)) return false;
            if (cen.X == pp.X && cen.Y == pp.Y) return false;
            p1 = LocatePoint(cen, rad, ang - Math.PI / 2);
            CalcDistAndAngle(cen, p1, out dist, out e);
            CalcDistAndAngle(cen, c, out dist, out s);
            return true;
        }

        /// <summary>
        /// Finds the circle touching the line through p at bearing ang exactly at p, with its
        /// radius unknown. p2 is p moved r to the right. The centre lies on the normal through p
        /// and p2 and is as far from c as from p2, so it is that normal crossed with the bisector
        /// of p2 and c. A centre beyond p on the left is then rad + r from c. Returns false if p is
        /// inside (c, r).
        /// </summary>
        public static bool CalcLeftTangentCurve(Point3 p, double ang, Point3 c, double r, out Point3 cen, out double rad, out double s, out double e)
        {
            cen = new Point3();
            rad = 0; s = 0; e = 0;
            Point3 p2, p3, p4;
            double d, dist;

            CalcDistAndAngle(c, p, out dist, out d);
            if (dist < r) return false;
            p2 = LocatePoint(p, r, ang + Math.PI / 2);
            CalcDistAndAngle(p2, c, out dist, out d);
            if (dist == 0) return true;
            dist /= 2;
            // p3 is the midpoint of p2 and c, and the line through it at d − π/2 is their
            // perpendicular bisector.
            p3 = LocatePoint(p2, dist, d);
            if (LBLBIntersect(p2, ang - Math.PI / 2, p3, d - Math.PI / 2, out cen))
            {
                short ds = WhichSideOfLine(p2, ang, cen);
                if (ds == 0) return true;
                // Only a centre left of the line through p2 gives rad as its distance to p, s the
                // bearing to p and e the bearing toward c.
                if (ds == -1)
                { CalcDistAndAngle(cen, p, out rad, out s); CalcDistAndAngle(cen, c, out dist, out e); return true; }
            }
            return false;
        }

        /// <summary>
        /// Same construction with p2 placed r to the left. A centre beyond p on the left is then r
        /// nearer c than p, so it sits at rad − r from c and the result encloses (c, r).
        /// </summary>
        public static bool CalcLeftTangentCurve2(Point3 p, double ang, Point3 c, double r, out Point3 cen, out double rad, out double s, out double e)
        {
            cen = new Point3();
            rad = 0; s = 0; e = 0;
            Point3 p2, p3, p4;
            double d, dist;

            CalcDistAndAngle(c, p, out dist, out d);
            if (dist < r) return false;
            p2 = LocatePoint(p, r, ang - Math.PI / 2);
            CalcDistAndAngle(p2, c, out dist, out d);
            if (dist == 0) return true;
            dist /= 2;
            p3 = LocatePoint(p2, dist, d);
            if (LBLBIntersect(p2, ang - Math.PI / 2, p3, d - Math.PI / 2, out cen))
            {
                short ds = WhichSideOfLine(p2, ang, cen);
                if (ds == 0) return true;
                if (ds == -1)
                { CalcDistAndAngle(cen, p, out rad, out s); CalcDistAndAngle(cen, c, out dist, out e); return true; }
            }
            else // = tangent case
            {
                // Bisector parallel to the normal: rad becomes 999999, cen is placed that far left
                // of p, s and e stay zero, and the result is true.
                rad = 999999;
                cen = LocatePoint(p, rad, ang - Math.PI / 2);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Mirror of CalcLeftTangentCurve with p2 placed r to the left. The ±π/2 lines are the same
        /// lines as before. The centre must be right of the line through p2 (side 1), and e is the
        /// bearing to p while s is toward c.
        /// </summary>
        public static bool CalcRightTangentCurve(Point3 p, double ang, Point3 c, double r, out Point3 cen, out double rad, out double s, out double e)
        {
            cen = new Point3();
            rad = 0; s = 0; e = 0;
            Point3 p2, p3, p4;
            double d, dist;

            CalcDistAndAngle(c, p, out dist, out d);
            if (dist < r) return false;
            p2 = LocatePoint(p, r, ang - Math.PI / 2);
            CalcDistAndAngle(p2, c, out dist, out d);
            if (dist == 0) return true;
            dist /= 2;
            p3 = LocatePoint(p2, dist, d);
            if (LBLBIntersect(p2, ang + Math.PI / 2, p3, d + Math.PI / 2, out cen))
            {
                short ds = WhichSideOfLine(p2, ang, cen);
                if (ds == 0) return true;
                if (ds == 1)
                { CalcDistAndAngle(cen, p, out rad, out e); CalcDistAndAngle(cen, c, out dist, out s); return true; }
            }
            return false;
        }

        /// <summary>
        /// Right-hand enclosing variant: p2 is r to the right, and the parallel case puts cen
        /// 999999 to the right of p.
        /// </summary>
        public static bool CalcRightTangentCurve2(Point3 p, double ang, Point3 c, double r, out Point3 cen, out double rad, out double s, out double e)
        {
            cen = new Point3();
            rad = 0; s = 0; e = 0;
            Point3 p2, p3, p4;
            double d, dist;

            CalcDistAndAngle(c, p, out dist, out d);
            if (dist < r) return false;
            p2 = LocatePoint(p, r, ang + Math.PI / 2);
            CalcDistAndAngle(p2, c, out dist, out d);
            if (dist == 0) return true;
            dist /= 2;
            p3 = LocatePoint(p2, dist, d);
            if (LBLBIntersect(p2, ang + Math.PI / 2, p3, d + Math.PI / 2, out cen))
            {
                short ds = WhichSideOfLine(p2, ang, cen);
                if (ds == 0) return true;
                if (ds == 1)
                { CalcDistAndAngle(cen, p, out rad, out e); CalcDistAndAngle(cen, c, out dist, out s); return true; }
            }
            else // = tangent case
            {
                rad = 999999;
                cen = LocatePoint(p, rad, ang + Math.PI / 2);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Circle (c, r) tangent to three circles. Type 1 means centre distance r + ri, 2 means r −
        /// ri, 3 means ri − r, and any other code returns false. Subtracting circle 1's squared
        /// condition from the others leaves two equations linear in the centre and r. The centre
        /// therefore becomes linear in r, and substituting it back gives a quadratic in r. Any
        /// exception yields false.
        /// </summary>
        public static bool CCCTangent(Point3 c1, double r1, Point3 c2, double r2, Point3 c3, double r3,
            short c1Type, short c2Type, short c3Type, out Point3 c, out double r)
        {

            c = new Point3();
            r = 0;

            try
            {

                Point3 p, q, p1, p2, p3;
                double r1_s, dist, quadA;
                int numberOfAnswers;
                double r_sn, r_s1, r_s2, a, b, c0, A1, B1, C, A2, B2, C2;
                double A1_SIGN, B1_SIGN, I_SIGN; switch (c1Type) { case 1: A1_SIGN = 1; I_SIGN = 1; break; case 2: A1_SIGN = -1; I_SIGN = 1; break; case 3: A1_SIGN = 1; I_SIGN = -1; break; default: return false; }
                double A2_SIGN, B2_SIGN; switch (c2Type) { case 1: A2_SIGN = 1; B2_SIGN = 1; break; case 2: A2_SIGN = -1; B2_SIGN = 1; break; case 3: A2_SIGN = 1; B2_SIGN = -1; break; default: return false; }
                double A3_SIGN, B3_SIGN; switch (c3Type) { case 1: A3_SIGN = 1; B3_SIGN = 1; break; case 2: A3_SIGN = -1; B3_SIGN = 1; break; case 3: A3_SIGN = 1; B3_SIGN = -1; break; default: return false; }

                // Each ri² − xi² − yi² gathers one equation's constants, so the differences below
                // cancel the x² + y² and r² terms shared by all three.
                r1_s = (Math.Pow(r1, 2) - Math.Pow(c1.X, 2) - Math.Pow(c1.Y, 2));
                r_sn = Math.Pow(r2, 2) - Math.Pow(c2.X, 2) - Math.Pow(c2.Y, 2);
                r_s1 = Math.Pow(r3, 2) - Math.Pow(c3.X, 2) - Math.Pow(c3.Y, 2);

                r_s2 = r1_s - r_sn;
                a = r1_s - r_s1;
                A1 = 2 * (c2.X - c1.X);
                B1 = 2 * (c2.Y - c1.Y);
                C = 2 * (A2_SIGN * B2_SIGN * r2 - A1_SIGN * I_SIGN * r1);
                A2 = 2 * (c3.X - c1.X);
                B2 = 2 * (c3.Y - c1.Y);
                C2 = 2 * (A3_SIGN * B3_SIGN * r3 - A1_SIGN * I_SIGN * r1);

                // The divisor A1·B2 − A2·B1 is zero when the three centres are collinear.
                c0 = (A1 * a - A2 * r_s2) / (A1 * B2 - A2 * B1);
                a = (A2 * C - A1 * C2) / (A1 * B2 - A2 * B1);

                b = (r_s2 - B1 * c0) / A1;
                B1 = (B1 * a + C) / A1;

                // quadA·r² + r_sn·r + r_s1 = 0 comes from circle 1's squared condition, where the
                // −1 is the r² of (r ± r1)². r1_s and r_s2 are reused to receive the roots.
                quadA = Math.Pow(B1, 2) + Math.Pow(a, 2) - 1;
                r_sn = -2 * b * B1 + 2 * c1.X * B1 + 2 * c0 * a - 2 * c1.Y * a - 2 * A1_SIGN * I_SIGN * r1;
                r_s1 = Math.Pow(b, 2) + Math.Pow(c0, 2) - 2 * c1.X * b - 2 * c1.Y * c0 - r1_s;

                numberOfAnswers = SolveEqQuadratic(quadA, r_sn, r_s1, out r1_s, out r_s2);
                if (numberOfAnswers > 0)
                {
                    r_sn = r1_s;
                    bool foundIt = false;
                    while (!foundIt)
                    {
                        // Candidate centres for radius r_sn are where the offset circles about c2
                        // and c3 cross. One is kept if its distance to c1 matches circle 1's
                        // condition after Utils.RoundUp to 4 places.
                        if (CCIntersect(c2, B2_SIGN * r_sn + A2_SIGN * r2, c3, B3_SIGN * r_sn + A3_SIGN * r3, out p, out q))
                        {
                            CalcDistAndAngle(c1, p, out dist, out r1_s);
                            if (Utils.RoundUp(dist, 4) == Utils.RoundUp(I_SIGN * r_sn + A1_SIGN * r1, 4))
                            { c.X = p.X; c.Y = p.Y; r = r_sn; foundIt = true; }
                            else
                            {
                                CalcDistAndAngle(c1, q, out dist, out r1_s);
                                if (Utils.RoundUp(dist, 4) == Utils.RoundUp(I_SIGN * r_sn + A1_SIGN * r1, 4))
                                { c.X = q.X; c.Y = q.Y; r = r_sn; foundIt = true; }
                            }
                        }
                        // Contact points on the result lie toward ci when its sign is 1, and
                        // directly away when it is −1 (the result inside ci).
                        if (foundIt)
                        {
                            foundIt = false;
                            CalcDistAndAngle(c, c1, out dist, out r1_s);
                            if (I_SIGN == 1)
                                p1 = LocatePoint(c, r, r1_s);
                            else
                                p1 = LocatePoint(c, r, (r1_s + Math.PI));
                            CalcDistAndAngle(c, c2, out dist, out r1_s);
                            if (B2_SIGN == 1)
                                p2 = LocatePoint(c, r, r1_s);
                            else
                                p2 = LocatePoint(c, r, (r1_s + Math.PI));
                            CalcDistAndAngle(c, c3, out dist, out r1_s);
                            if (B3_SIGN == 1)
                                p3 = LocatePoint(c, r, r1_s);
                            else
                                p3 = LocatePoint(c, r, (r1_s + Math.PI));

                            // Accepted only when, sweeping clockwise about c from the contact with
                            // circle 1, the contact with circle 2 comes first. Otherwise the
                            // second root is tried, and false follows when the roots run out.
                            if (CalcAngle(p1, c, p2) < CalcAngle(p1, c, p3))
                                return true;
                        }
                        numberOfAnswers--;
                        if (numberOfAnswers > 0)
                            r_sn = r_s2;
                        else
                            foundIt = true;
                    }
                }
                return false;

            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Circle left of the line through a at bearing a1 that encloses circle 1 (distance r − r1)
        /// and touches circle 2 from outside (r + r2). L1 and Lc are the centres' offsets from the
        /// line, and Dd is the spacing of their feet. With the line as an axis, the two conditions
        /// become SolveEqType1 equations in an along-line position x and the radius.
        /// </summary>
        public static bool LCCLeftTangent(Point3 a, double a1, Point3 c1, double r1, Point3 c2, double r2, out Point3 c, out double r)
        {
            c = new Point3();
            r = 0;

            //Variables
            Point3 p1, p2, p3, p4;
            double L1, L2, Lc, n, Dd, d, dist, N, z1, z2, alpha, beta, A, B, r_s;

            //get the point projecting to the line from the center point of circle 1
            if (!LBLBIntersect(a, a1, c1, a1 + Math.PI / 2, out p1))
                return false;

            //get the point projecting to the line from the center point of circle 2
            if (!LBLBIntersect(a, a1, c2, a1 + Math.PI / 2, out p2))
                return false;

            //get the distance from the tangent line to the center point of circle 1
            CalcDistAndAngle(p1, c1, out L1, out dist);

            //get the distance from the tangent line to the center point of circle 2
            CalcDistAndAngle(p2, c2, out Lc, out dist);

            //get the distance between the two projecting points
            CalcDistAndAngle(p1, p2, out Dd, out dist);

            // Branches on whether c2 is on or left of the parallel to the line through c1.
            if (WhichSideOfLine(c1, a1, c2) <= 0)
            {
                L2 = Lc - L1;
                n = L1 + L2;
                d = 1;
                z2 = 2 * Dd;
                z1 = 2 * (-r2 - n);
                alpha = Math.Pow(r2, 2) - Math.Pow(Dd, 2) - Math.Pow(n, 2);
                N = 1;
                beta = 0;
                A = 2 * (r1 + L2 - n);
                B = Math.Pow(r1, 2) - Math.Pow(L2, 2) - Math.Pow(n, 2) + (2 * (L2 * n));
            }
            else if (WhichSideOfLine(a, a1, c2) <= 0)
            {
                L2 = L1 - Lc;
                n = Lc + L2;
                d = 1;
                z2 = 0;
                z1 = 2 * (r1 - n);
                alpha = Math.Pow(r1, 2) - Math.Pow(n, 2);
                N = 1;
                beta = 2 * Dd;
                A = 2 * (-r2 + L2 - n);
                B = Math.Pow(r2, 2) - Math.Pow(L2, 2) - Math.Pow(Dd, 2) - Math.Pow(n, 2) + (2 * (L2 * n));
            }
            else
            {
                // With c1's foot at the origin, these expand x² + (r − L1)² = (r − r1)² and (x −
                // Dd)² + (r + Lc)² = (r + r2)².
                d = 1;
                z2 = 0;
                z1 = 2 * (r1 - L1);
                alpha = Math.Pow(r1, 2) - Math.Pow(L1, 2);
                N = 1;
                beta = -2 * Dd;
                A = 2 * (Lc - r2);
                B = Math.Pow(r2, 2) - Math.Pow(Lc, 2) - Math.Pow(Dd, 2);
            }

            // The outputs overwrite z1, d, N and z2 in SolveEqType1's x1, y1, x2, y2 order, so d
            // holds the first radius and z2 the second.
            int numberOfAnswers = SolveEqType1(d, z2, z1, alpha, N, beta, A, B, out z1, out d, out N, out z2);
            bool foundIt = false;
            if (numberOfAnswers > 0)
                foundIt = false;
            else
                return false;

            r_s = d;

            while (!foundIt)
            {
                if (numberOfAnswers > 0)
                {
                    // Only the radius is used; candidate centres come from offset circles, not
                    // from the solver's x.
                    if (CCIntersect(c1, r_s - r1, c2, r_s + r2, out p3, out p4))
                    {
                        if (LBLBIntersect(a, a1, p3, a1 + (Math.PI / 2), out p2))
                        {
                            CalcDistAndAngle(p3, p2, out N, out d);
                            // Integer parts must agree: N = 12.9 and r_s = 12.2 pass as 12 and 12,
                            // while 12.99 and 13.01 fail.
                            if (Math.Truncate(N) == Math.Truncate(r_s))
                            { c.X = p3.X; c.Y = p3.Y; r = r_s; foundIt = true; }
                            else
                                if (LBLBIntersect(a, a1, p4, a1 + (Math.PI / 2), out p2))
                                {
                                    CalcDistAndAngle(p4, p2, out N, out d);
                                    if (Math.Truncate(N) == Math.Truncate(r_s))
                                    { c.X = p4.X; c.Y = p4.Y; r = r_s; foundIt = true; }
                                }
                        }
                    }
                }

                if (foundIt)
                {
                    foundIt = false;

                    // Only left-side centres count. p1 is the line contact, and p3 and p4 are the
                    // result's points toward c1 and c2. The solution is kept when the clockwise
                    // sweep from p1 reaches p4 before p3.
                    if (WhichSideOfLine(a, a1, c) < 0)
                    {
                        p1 = LocatePoint(c, r, a1 + (Math.PI / 2));
                        CalcDistAndAngle(c, c1, out dist, out d);
                        p3 = LocatePoint(c, r, d);
                        CalcDistAndAngle(c, c2, out dist, out d);
                        p4 = LocatePoint(c, r, d);
                        if (CalcAngle(p1, c, p3) > CalcAngle(p1, c, p4))
                        {
                            numberOfAnswers = 0;
                            return true;
                        }
                    }
                }
                numberOfAnswers--;
                if (numberOfAnswers > 0)
                    r_s = z2;
                else
                    foundIt = true;
            }

            return false;
        }

        /// <summary>
        /// Mirror for a result right of the line: the side tests use ≥ and &gt; 0, p1 lies at a1 −
        /// π/2, and the sweep from p1 must reach the c1 direction first.
        /// </summary>
        public static bool LCCRightTangent(Point3 a, double a1, Point3 c1, double r1, Point3 c2, double r2, out Point3 c, out double r)
        {
            c = new Point3();
            r = 0;

            //Variables
            Point3 p1, p2, p3, p4;
            double L1, L2, Lc, n, Dd, d, dist, N, z1, z2, alpha, beta, A, B, r_s;

            //get the point projecting to the line from the center point of circle 1
            if (!LBLBIntersect(a, a1, c1, a1 + Math.PI / 2, out p1))
                return false;

            //get the point projecting to the line from the center point of circle 2
            if (!LBLBIntersect(a, a1, c2, a1 + Math.PI / 2, out p2))
                return false;

            //get the distance from the tangent line to the center point of circle 1
            CalcDistAndAngle(p1, c1, out L1, out dist);

            //get the distance from the tangent line to the center point of circle 2
            CalcDistAndAngle(p2, c2, out Lc, out dist);

            //get the distance between the two projecting points
            CalcDistAndAngle(p1, p2, out Dd, out dist);

            if (WhichSideOfLine(c1, a1, c2) >= 0)
            {
                L2 = Lc - L1;
                n = L1 + L2;
                d = 1;
                z2 = 2 * Dd;
                z1 = 2 * (-r2 - n);
                alpha = Math.Pow(r2, 2) - Math.Pow(Dd, 2) - Math.Pow(n, 2);
                N = 1;
                beta = 0;
                A = 2 * (r1 + L2 - n);
                B = Math.Pow(r1, 2) - Math.Pow(L2, 2) - Math.Pow(n, 2) + (2 * (L2 * n));
            }
            else if (WhichSideOfLine(a, a1, c2) >= 0)
            {
                L2 = L1 - Lc;
                n = Lc + L2;
                d = 1;
                z2 = 0;
                z1 = 2 * (r1 - n);
                alpha = Math.Pow(r1, 2) - Math.Pow(n, 2);
                N = 1;
                beta = 2 * Dd;
                A = 2 * (-r2 + L2 - n);
                B = Math.Pow(r2, 2) - Math.Pow(L2, 2) - Math.Pow(Dd, 2) - Math.Pow(n, 2) + (2 * (L2 * n));
            }
            else
            {
                d = 1;
                z2 = 0;
                z1 = 2 * (r1 - L1);
                alpha = Math.Pow(r1, 2) - Math.Pow(L1, 2);
                N = 1;
                beta = -2 * Dd;
                A = 2 * (Lc - r2);
                B = Math.Pow(r2, 2) - Math.Pow(Lc, 2) - Math.Pow(Dd, 2);
            }

            int numberOfAnswers = SolveEqType1(d, z2, z1, alpha, N, beta, A, B, out z1, out d, out N, out z2);
            bool foundIt = false;
            if (numberOfAnswers > 0)
                foundIt = false;
            else
                return false;

            r_s = d;

            while (!foundIt)
            {
                if (numberOfAnswers > 0)
                {
                    if (CCIntersect(c1, r_s - r1, c2, r_s + r2, out p3, out p4))
                    {
                        if (LBLBIntersect(a, a1, p3, a1 + (Math.PI / 2), out p2))
                        {
                            CalcDistAndAngle(p3, p2, out N, out d);
                            if (Math.Truncate(N) == Math.Truncate(r_s))
                            { c.X = p3.X; c.Y = p3.Y; r = r_s; foundIt = true; }
                            else
                                if (LBLBIntersect(a, a1, p4, a1 + (Math.PI / 2), out p2))
                                {
                                    CalcDistAndAngle(p4, p2, out N, out d);
                                    if (Math.Truncate(N) == Math.Truncate(r_s))
                                    { c.X = p4.X; c.Y = p4.Y; r = r_s; foundIt = true; }
                                }
                        }
                    }
                }

                if (foundIt)
                {
                    foundIt = false;

                    if (WhichSideOfLine(a, a1, c) > 0)
                    {
                        p1 = LocatePoint(c, r, a1 - (Math.PI / 2));
                        CalcDistAndAngle(c, c1, out dist, out d);
                        p3 = LocatePoint(c, r, d);
                        CalcDistAndAngle(c, c2, out dist, out d);
                        p4 = LocatePoint(c, r, d);
                        if (CalcAngle(p1, c, p3) < CalcAngle(p1, c, p4))
                        {
                            numberOfAnswers = 0;
                            return true;
                        }
                    }
                }
                numberOfAnswers--;
                if (numberOfAnswers > 0)
                    r_s = z2;
                else
                    foundIt = true;
            }

            return false;
        }

        /// <summary>
        /// Right-hand variant in which the result encloses both circles (r_s − r1 and r_s − r2). p3
        /// and p4 start as each circle's point offset left of the bearing and are later reused for
        /// candidates and contacts.
        /// </summary>
        public static bool LCCRightTangent2(Point3 a, double a1, Point3 c1, double r1, Point3 c2, double r2, out Point3 c, out double r)
        {
            c = new Point3();
            r = 0;

            //Variables
            Point3 p1, p2, p3, p4;
            double L1, L2, Lc, n, Dd, d, dist, N, z1, z2, alpha, beta, A, B, r_s;

            //get the point projecting to the line from the center point of circle 1
            if (!LBLBIntersect(a, a1, c1, a1 + Math.PI / 2, out p1))
                return false;

            //get the point projecting to the line from the center point of circle 2
            if (!LBLBIntersect(a, a1, c2, a1 + Math.PI / 2, out p2))
                return false;

            p3 = LocatePoint(c1, r1, a1 - (Math.PI / 2));
            p4 = LocatePoint(c2, r2, a1 - (Math.PI / 2));

            //get the distance from the tangent line to the center point of circle 1
            CalcDistAndAngle(p1, c1, out L1, out dist);

            //get the distance from the tangent line to the center point of circle 2
            CalcDistAndAngle(p2, c2, out Lc, out dist);

            // Branches on whether p4 is on or right of the parallel through p3; Dd is measured in
            // both branches.
            if (WhichSideOfLine(p3, a1, p4) >= 0)
            {
                L2 = Lc - L1;
                CalcDistAndAngle(p1, p2, out Dd, out dist);
                n = L1 + L2;
                d = 1;
                z2 = 2 * Dd;
                z1 = 2 * (r2 - n);
                alpha = Math.Pow(r2, 2) - Math.Pow(Dd, 2) - Math.Pow(n, 2);
                N = 1;
                beta = 0;
                A = 2 * (r1 + (L2 - n));
                B = Math.Pow(r1, 2) - Math.Pow(L2, 2) - Math.Pow(n, 2) + (2 * (L2 * n));
            }
            else
            {
                L2 = L1 - Lc;

                //get the distance between the two projecting points
                CalcDistAndAngle(p1, p2, out Dd, out dist);

                n = L1 + L2;
                d = 1;
                z2 = 0;
                z1 = 2 * (r1 - n);
                alpha = Math.Pow(r1, 2) - Math.Pow(n, 2);
                N = 1;
                beta = 2 * Dd;
                A = 2 * (r2 + L2 - n);
                B = Math.Pow(r2, 2) - Math.Pow(L2, 2) - Math.Pow(Dd, 2) - Math.Pow(n, 2) + (2 * (L2 * n));
            }

            int numberOfAnswers = SolveEqType1(d, z2, z1, alpha, N, beta, A, B, out z1, out d, out N, out z2);
            bool foundIt = false;
            if (numberOfAnswers > 0)
                foundIt = false;
            else
                return false;

            r_s = d;

            while (!foundIt)
            {
                if (numberOfAnswers > 0)
                {
                    if (CCIntersect(c1, r_s - r1, c2, r_s - r2, out p3, out p4))
                    {
                        if (LBLBIntersect(a, a1, p3, a1 + (Math.PI / 2), out p2))
                        {
                            CalcDistAndAngle(p3, p2, out N, out d);
                            if (Math.Truncate(N) == Math.Truncate(r_s))
                            { c.X = p3.X; c.Y = p3.Y; r = r_s; foundIt = true; }
                            else
                                if (LBLBIntersect(a, a1, p4, a1 + (Math.PI / 2), out p2))
                                {
                                    CalcDistAndAngle(p4, p2, out N, out d);
                                    if (Math.Truncate(N) == Math.Truncate(r_s))
                                    { c.X = p4.X; c.Y = p4.Y; r = r_s; foundIt = true; }
                                }
                        }
                    }
                }

                if (foundIt)
                {
                    foundIt = false;

                    if (WhichSideOfLine(a, a1, c) > 0)
                    {
                        p1 = LocatePoint(c, r, a1 - (Math.PI / 2));
                        CalcDistAndAngle(c, c1, out dist, out d);
                        p3 = LocatePoint(c, r, d);
                        CalcDistAndAngle(c, c2, out dist, out d);
                        p4 = LocatePoint(c, r, d);
                        if (CalcAngle(p1, c, p3) < CalcAngle(p1, c, p4))
                            return true;
                    }
                }
                numberOfAnswers--;
                if (numberOfAnswers > 0)
                    r_s = z2;
                else
                    foundIt = true;
            }

            return false;
        }

        /// <summary>
        /// Left-hand counterpart of LCCRightTangent2 that encloses both circles. The offsets start
        /// to the right, and the clockwise sweep from the line contact must reach the c2 direction
        /// first.
        /// </summary>
        public static bool LCCLeftTangent2(Point3 a, double a1, Point3 c1, double r1, Point3 c2, double r2, out Point3 c, out double r)
        {
            c = new Point3();
            r = 0;

            //Variables
            Point3 p1, p2, p3, p4;
            double L1, L2, Lc, n, Dd, d, dist, N, z1, z2, alpha, beta, A, B, r_s;

            //get the point projecting to the line from the center point of circle 1
            if (!LBLBIntersect(a, a1, c1, a1 + Math.PI / 2, out p1))
                return false;

            //get the point projecting to the line from the center point of circle 2
            if (!LBLBIntersect(a, a1, c2, a1 + Math.PI / 2, out p2))
                return false;

            p3 = LocatePoint(c1, r1, a1 + (Math.PI / 2));
            p4 = LocatePoint(c2, r2, a1 + (Math.PI / 2));
            //get the distance from the tangent line to the center point of circle 1
            CalcDistAndAngle(p1, c1, out L1, out dist);

            //get the distance from the tangent line to the center point of circle 2
            CalcDistAndAngle(p2, c2, out Lc, out dist);

            if (WhichSideOfLine(p3, a1, p4) <= 0)
            {
                L2 = Lc - L1;
                CalcDistAndAngle(p1, p2, out Dd, out dist);
                n = L1 + L2;
                d = 1;
                z2 = 2 * Dd;
                z1 = 2 * (r2 - n);
                alpha = Math.Pow(r2, 2) - Math.Pow(Dd, 2) - Math.Pow(n, 2);
                N = 1;
                beta = 0;
                A = 2 * (r1 + L2 - n);
                B = Math.Pow(r1, 2) - Math.Pow(L2, 2) - Math.Pow(n, 2) + (2 * (L2 * n));
            }
            else
            {
                L2 = L1 - Lc;

                //get the distance between the two projecting points
                CalcDistAndAngle(p1, p2, out Dd, out dist);

                n = L1 + L2;
                d = 1;
                z2 = 0;
                z1 = 2 * (r1 - n);
                alpha = Math.Pow(r1, 2) - Math.Pow(n, 2);
                N = 1;
                beta = 2 * Dd;
                A = 2 * (r2 + L2 - n);
                B = Math.Pow(r2, 2) - Math.Pow(L2, 2) - Math.Pow(Dd, 2) - Math.Pow(n, 2) + (2 * (L2 * n));
            }

            int numberOfAnswers = SolveEqType1(d, z2, z1, alpha, N, beta, A, B, out z1, out d, out N, out z2);
            bool foundIt = false;
            if (numberOfAnswers > 0)
                foundIt = false;
            else
                return false;

            r_s = d;

            while (!foundIt)
            {
                if (numberOfAnswers > 0)
                {
                    if (CCIntersect(c1, r_s - r1, c2, r_s - r2, out p3, out p4))
                    {
                        if (LBLBIntersect(a, a1, p3, a1 + (Math.PI / 2), out p2))
                        {
                            CalcDistAndAngle(p3, p2, out N, out d);
                            if (Math.Truncate(N) == Math.Truncate(r_s))
                            { c.X = p3.X; c.Y = p3.Y; r = r_s; foundIt = true; }
                            else
                                if (LBLBIntersect(a, a1, p4, a1 + (Math.PI / 2), out p2))
                                {
                                    CalcDistAndAngle(p4, p2, out N, out d);
                                    if (Math.Truncate(N) == Math.Truncate(r_s))
                                    { c.X = p4.X; c.Y = p4.Y; r = r_s; foundIt = true; }
                                }
                        }
                    }
                }

                if (foundIt)
                {
                    foundIt = false;

                    if (WhichSideOfLine(a, a1, c) < 0)
                    {
                        p1 = LocatePoint(c, r, a1 + (Math.PI / 2));
                        CalcDistAndAngle(c, c1, out dist, out d);
                        p3 = LocatePoint(c, r, d);
                        CalcDistAndAngle(c, c2, out dist, out d);
                        p4 = LocatePoint(c, r, d);
                        if (CalcAngle(p1, c, p3) > CalcAngle(p1, c, p4))
                            return true;
                    }
                }
                numberOfAnswers--;
                if (numberOfAnswers > 0)
                    r_s = z2;
                else
                    foundIt = true;
            }

            return false;
        }

        public static bool LCCLeftTangent3(Point3 A, double a1, Point3 c1, double r1, Point3 c2, double r2, out Point3 c, out double r)
        {
            c = new Point3();
            r = 0;
            return false;
        }

        public static bool LCCRightTangent3(Point3 A, double a1, Point3 c1, double r1, Point3 c2, double r2, out Point3 c, out double r)
        {
            c = new Point3();
            r = 0;
            return false;
        }

        public static bool LCLTangent(Point3 A, double a1, Point3 c1, double r1, Point3 c2, double r2, out Point3 c, out double r)
        {
            c = new Point3();
            r = 0;
            return false;
        }

        /// <summary>
        /// Real roots of a·x² + b·x + c = 0, with the count returned. With a = 0 and b ≠ 0 it
        /// solves the linear case. A negative discriminant gives 0 roots and a zero one gives a
        /// single root; otherwise x1 takes the + square root. Example: 1, −3, 2 gives x1 = 2, x2 =
        /// 1. Unwritten outputs stay 0.
        /// </summary>
        public static int SolveEqQuadratic(double a, double b, double c, out double x1, out double x2)
        {

            x1 = 0; x2 = 0;
            if (a == 0 && b != 0)
            {
                x1 = -c / b;
                return 1;
            }

            double x = Math.Pow(b, 2) - 4 * a * c;

            if (x < 0) return 0;
            if (x == 0)
            {
                x1 = -b / (2 * a);
                return 1;
            }

            x1 = (-b + Math.Sqrt(x)) / (2 * a);
            x2 = (-b - Math.Sqrt(x)) / (2 * a);
            return 2;
        }

        /// <summary>
        /// Solves a1·x² + b1·x + c1·y = d1 together with a2·x² + b2·x + c2·y = d2. Cancelling x²
        /// makes y linear in x with divisor d = a1·c2 − a2·c1, and substituting into the first
        /// equation gives a quadratic in x. A zero d returns 0 with all outputs 0.
        /// </summary>
        public static int SolveEqType1(double a1, double b1, double c1, double d1, double a2, double b2, double c2, double d2,
            out double x1, out double y1, out double x2, out double y2)
        {

            x1 = 0; y1 = 0; x2 = 0; y2 = 0;
            double a, b, c;
            int intRet = 0;
            double d = a1 * c2 - a2 * c1;

            if (d != 0)
            {
                a = a1;
                b = b1 + (a2 * b1 * c1 - a1 * b2 * c1) / d;
                c = -d1 - (a2 * c1 * d1 - a1 * c1 * d2) / d;

                intRet = Geometry.SolveEqQuadratic(a, b, c, out x1, out x2);
                // y1 is filled from x1 whenever a root exists, and y2 from x2 when there are two.
                // The LCC callers read y1 (out d) as their first radius.
                if (intRet >= 1)
                {
                    y1 = ((a2 * b1) - (a1 * b2)) / d;
                    y1 = ((a1 * d2) - (a2 * d1)) / d + (y1 * x1);
                }
                if (intRet == 2)
                {
                    y2 = ((a2 * b1) - (a1 * b2)) / d;
                    y2 = ((a1 * d2) - (a2 * d1)) / d + (y2 * x2);
                }
            }

            return intRet;
        }

        /// <summary>
        /// Determinant of the matrix held 1-based in values[1..n, 1..n], where row and column 0 are
        /// never read. Above 2×2 it expands along row 1: each minor drops row 1 and column i and is
        /// copied 1-based into val. Odd i adds the term and even i subtracts it, so n = 3 sums
        /// three 2×2 minors.
        /// </summary>
        public static double CalcDeterminant(double[,] values, int n)
        {
            if (n > 2)
            {
                double d = 0;
                double[,] val = new double[n, n];
                for (int i = 1; i <= n; i++)
                {
                    for (int j = 1; j <= n - 1; j++)
                    {
                        // Columns left of i keep their index and those right of i shift down by
                        // one; minor row j is input row j + 1.
                        for (int k = 1; k <= i - 1; k++)
                        { val[j, k] = values[j + 1, k]; }
                        for (int k = i + 1; k <= n; k++)
                        { val[j, k - 1] = values[j + 1, k]; }
                    }
                    if (i % 2 == 0) d -= values[1, i] * CalcDeterminant(val, n - 1);
                    else d += values[1, i] * CalcDeterminant(val, n - 1);
                }
                return d;
            }
            else
                return values[1, 1] * values[2, 2] - values[1, 2] * values[2, 1];
        }

        /// <summary>
        /// va tilts the step up from horizontal: the plan distance is d·cos(va) and Z rises by
        /// d·sin(va). Example: d = 10, va = π/6 gives plan distance 8.66 and rise 5.
        /// </summary>
        public static Point3 Locate3DPoint(Point3 p, double d, double a, double va) // a = horiz, va = vert
        {
            Point3 p2 = new Point3();
            double horzDist = d * Math.Cos(va);
            p2.Z = p.Z + d * Math.Sin(va);
            p2.X = p.X + horzDist * Math.Sin(a);
            p2.Y = p.Y + horzDist * Math.Cos(a);
            return p2;
        }

        /// <summary>
        /// Turns the offset counter-clockwise in plan by horzAng, then tilts the new X toward +Z by
        /// vertAng. The temporaries shift roles, so pY ends as the X offset, pZ as Y and pX as Z.
        /// With offset (1,0,0), horzAng π/2 gives (0,1,0), and vertAng π/2 alone gives (0,0,1).
        /// </summary>
        public static Point3 Rotate3DPoint(double horzAng, double vertAng, Point3 origin, Point3 target)
        {
            Point3 p = new Point3();
            //Rotate the point (x2, y2) about the point (x1, y1) theta degrees to find (x3, y3):
            //   x3 = x1 + cos(theta) * (x2 - x1) - sin(theta) * (y2 - y1);
            //   y3 = y1 + sin(theta) * (x2 - x1) + cos(theta) * (y2 - y1);
            double rX = Math.Cos(-horzAng);
            double rY = Math.Sin(-horzAng);
            double pX, pY, pZ;
            pY = rX * (target.X - origin.X) + rY * (target.Y - origin.Y);
            pZ = -rY * (target.X - origin.X) + rX * (target.Y - origin.Y);
            rX = Math.Cos(-vertAng);
            rY = Math.Sin(-vertAng);
            pX = -rY * pY + rX * (target.Z - origin.Z);
            pY = rX * pY + rY * (target.Z - origin.Z);
            p.X = pY + origin.X;
            p.Y = pZ + origin.Y;
            p.Z = pX + origin.Z;
            return p;
        }

        /// <summary>
        /// The return is true only when q1 and q2 sit on opposite sides of the line through p1 and
        /// p2, each more than 0.0001 off it. IsTrueIntersect also needs 0.0001 ≤ xr ≤ x2. Example:
        /// p1 = (0,0), p2 = (10,0), q1 = (5,−1), q2 = (5,1) gives xr = 5, intersection (5,0), both
        /// flags true.
        /// </summary>
        public static bool LSLSTrueIntersect(Point3 p1, Point3 p2, Point3 q1, Point3 q2, out Point3 intersection, out bool IsTrueIntersect)
        {
            //'Comments
            //'The result this function is a boolan value - "TRUE" indicates indicates that there is an intersection, "FALSE" indicates otherwise
            //'p1 & p2 - the coordinates of end Pts of the first segment
            //'q1 & q2 - the coordinates of end Pts of the second segment
            //'Intersection - the intersection Pt of the two segments if exists, otherwise returns (0:0)
            //'IsTrueIntersection - indicates if the intersection is between end Pts of both of the segments, otherwise is FALSE
            //'!!! In case the segments are parallel or lie on the same line, the function returns False

            //'Algorithm description
            //'First the first segment is firmly rotated to coincide with the OX axis -
            //'the projection Pts of the second are found on OX and OY axes
            //'Then the intersection Pt between the projection of the second segment and the OX axis is found
            //'Finally the original coordinate system is restored and the point intersection coordinates found

            double x1, y1, x2, y2, D, cos_f, sin_f, x3, y3, x4, y4, xr;
            Point3 p3 = new Point3();
            Point3 p4 = new Point3();
            intersection = new Point3();
            IsTrueIntersect = false;

            //'offset the end points of the first segment to the origin (new coordinates are p2' and p1')
            x2 = p2.X - p1.X;
            y2 = p2.Y - p1.Y;

            //'create a rotation matrix - calculate the transformation metrix coefficients
            D = Math.Sqrt(Math.Pow(x2, 2) + Math.Pow(y2, 2)); //'not yet a sin and cos - D is used to prevent double dividing
            cos_f = x2 / D;
            sin_f = y2 / D;

            //'rotate the matrix to make segment p1' - p2' coincide with the OX axis
            //'Apply the created transformation matrix to the other two points (q1 and q2) of the second segment
            x2 = x2 * cos_f + y2 * sin_f;       //'p2(x2, 0) - we have to calcutale only p2(x2)
            // In this frame p1 is the origin and p1→p2 runs along +X; y is the signed offset,
            // positive to the left.
            x3 = (q1.X - p1.X) * cos_f + (q1.Y - p1.Y) * sin_f;
            y3 = (q1.X - p1.X) * -sin_f + (q1.Y - p1.Y) * cos_f;
            x4 = (q2.X - p1.X) * cos_f + (q2.Y - p1.Y) * sin_f;
            y4 = (q2.X - p1.X) * -sin_f + (q2.Y - p1.Y) * cos_f;

            //'check if the third segment lies on parallel or on the same line as the first segment
            if (Math.Abs(y3 - y4) <= 0.0001)
                return false;

            //'calculate the intersection point of the projection of the second segment and OX axis
            xr = x3 + (-y3 / (y4 - y3) * (x4 - x3));

            //'check if there is an intersection
            if ((y3 < -0.0001 && y4 > 0.0001) || (y3 > 0.0001 && y4 < -0.0001))
            {

                //'check if the intersection is between the end points of the first touple of points
                if (xr >= 0.0001 && xr <= x2) IsTrueIntersect = true;
                //'restore the original coordinate system and turn the result to the intersection point
                intersection.X = xr * cos_f + p1.X;
                intersection.Y = xr * sin_f + p1.Y;
                return true;
            }
            else return false;
        }

        /// <summary>
        /// Same test as LSLSTrueIntersect, with the second segment running from q1 to a point 10^6
        /// units along bearing. Only the bearing line ahead of q1, within that length, can be
        /// crossed.
        /// </summary>
        public static bool LSLBTrueIntersect(Point3 p1, Point3 p2, Point3 q1, double bearing, out Point3 intersection, out bool IsTrueIntersect)
        {
            // make a line at the end of this infinite line
            // treat as a segment
            double x1, y1, x2, y2, D, cos_f, sin_f, x3, y3, x4, y4, xr;
            Point3 p3 = new Point3();
            Point3 p4 = new Point3();
            Point3 beyondLine = new Point3();
            intersection = new Point3();
            IsTrueIntersect = false;
            double infinity = Math.Pow(10, 6);

            x2 = p2.X - p1.X;
            y2 = p2.Y - p1.Y;

            D = Math.Sqrt(Math.Pow(x2, 2) + Math.Pow(y2, 2));
            cos_f = x2 / D;
            sin_f = y2 / D;

            x2 = x2 * cos_f + y2 * sin_f;
            x3 = (q1.X - p1.X) * cos_f + (q1.Y - p1.Y) * sin_f;
            y3 = (q1.X - p1.X) * -sin_f + (q1.Y - p1.Y) * cos_f;
            
            // cos(π/2 − bearing) is sin(bearing), which matches LocatePoint's convention.
            beyondLine.X = q1.X + Math.Cos(Math.PI / 2 - bearing) * infinity;
            beyondLine.Y = q1.Y + Math.Sin(Math.PI / 2 - bearing) * infinity;
            x4 = (beyondLine.X - p1.X) * cos_f + (beyondLine.Y - p1.Y) * sin_f;
            y4 = (beyondLine.X - p1.X) * -sin_f + (beyondLine.Y - p1.Y) * cos_f;

            //'check if the third segment lies on parallel or on the same line as the first segment
            if (Math.Abs(y3 - y4) <= 0.0001)
                return false;

            //'calculate the intersection point of the projection of the second segment and OX axis
            xr = x3 + (-y3 / (y4 - y3) * (x4 - x3));

            //'check if there is an intersection
            if ((y3 < -0.0001 && y4 > 0.0001) || (y3 > 0.0001 && y4 < -0.0001))
            {

                //'check if the intersection is between the end points of the first touple of points
                if (xr >= 0.0001 && xr <= x2) 
                    IsTrueIntersect = true;
                
                //'restore the original coordinate system and turn the result to the intersection point
                intersection.X = xr * cos_f + p1.X;
                intersection.Y = xr * sin_f + p1.Y;
                return true;
            }
            else 
                return false;
        }

        /// <summary>
        /// Bearings match when sin and cos, scaled by 10·n, truncate to the same integers. With n =
        /// 3, 0.50 and 0.52 give 15 and 15, but 0.50 and 0.54 give 15 and 16. Comparing sin and cos
        /// makes 0 and 2π equal, and truncation doubles the bucket around zero.
        /// </summary>
        public static bool IsAnglesEqual(double ang1, double ang2, short n)
        {
            double d = 10 * n;
            return Math.Truncate(Math.Sin(ang1) * d) == Math.Truncate(Math.Sin(ang2) * d) &&
                    Math.Truncate(Math.Cos(ang1) * d) == Math.Truncate(Math.Cos(ang2) * d);
        }

        public static double RadiansToDegrees(double radians)
        {
            return radians * (180 / Math.PI);
        }

        public static double DegreesToRadians(double dergees)
        {
            return dergees * (Math.PI / 180);
        }

        /// <summary>
        /// Polygon area from 1-based arrays, where index 0 is ignored and the last index is the
        /// shorter length minus one. The caller's arrays are rewritten in place, shifted so vertex
        /// 1 is the origin. Trapezoids are then summed from the closing edge onward, and the
        /// absolute value ignores winding direction.
        /// </summary>
        public static double GetPolygonArea(double[] xOrdinates, double[] yOrdinates)
        {
            //'The function returns the polygon area
            //'Input variables: array of X and Y ordinates

            int n, i;
            double fX, fY, area;

            n = Math.Min(xOrdinates.Length, yOrdinates.Length) - 1;
            fX = xOrdinates[1];
            fY = yOrdinates[1];

            for (i = 1; i <= n; i++)
            {
                xOrdinates[i] = xOrdinates[i] - fX;
                yOrdinates[i] = yOrdinates[i] - fY;
            }

            fY = yOrdinates[n];
            fX = xOrdinates[n];
            area = 0;

            // Example: unit square (0,0), (1,0), (1,1), (0,1) in slots 1–4. Only the edge
            // (1,1)→(0,1) has both dx and average y nonzero, giving area 1.
            for (i = 1; i <= n; i++)
            {
                double dx, avgy, areapart;
                dx = (fX - xOrdinates[i]);
                avgy = (fY + yOrdinates[i]) / 2;
                areapart = avgy * dx;
                area += areapart;
                fX = xOrdinates[i];
                fY = yOrdinates[i];
            }

            return Math.Abs(area);
        }
    }
}

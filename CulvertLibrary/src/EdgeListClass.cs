using System.Collections.Generic;
using System.Drawing;

namespace CulvertLibrary
{
    /// <summary>
    /// Defines the list of edges in a mesh
    /// </summary>
    public class EdgeListClass
    {
        /// <summary>
        /// Constructor of the <see cref="EdgeListClass"/>
        /// </summary>
        public EdgeListClass()
        {
            // Lines, arcs and strings are separate lists; the list instances are never replaced,
            // only cleared or filled.
            this.Lines = new List<LineClass>();
            this.Arcs = new List<ArcClass>();
            this.Strings = new List<StringClass>();
        }

        /// <summary>
        /// Gets the line edges.
        /// </summary>
        /// <value>The lines.</value>
        public List<LineClass> Lines
        {
            get;
            private set;
        }

        /// <summary>
        /// Gets the arc edges.
        /// </summary>
        /// <value>The arcs.</value>
        public List<ArcClass> Arcs
        {
            get;
            private set;
        }

        public List<StringClass> Strings
        {
            get;
            private set;
        }

        /// <summary>
        /// Method to initialize data for the <see cref="EdgeListClass"/>
        /// </summary>
        public void Initialize()
        {
            // empties all line edges
            this.Lines.Clear();
            // empties all arc edges
            this.Arcs.Clear();
            // empties all text entities
            this.Strings.Clear();                       
        }

        /// <summary>
        /// A shallow copy: new lists holding the same line, arc and string objects, so editing an
        /// element changes it in both lists.
        /// </summary>
        public EdgeListClass Clone()
        {
            EdgeListClass result = new EdgeListClass();

            foreach (LineClass line in this.Lines)
            {
                result.Lines.Add(line);
            }

            foreach (ArcClass arc in this.Arcs)
            {
                result.Arcs.Add(arc);
            }

            foreach (StringClass one in this.Strings)
            {
                result.Strings.Add(one);
            }

            return result;
        }

        /// <summary>
        /// Copies the data of this object to the <paramref name="dest"/> object provided.
        /// </summary>
        /// <param name="dest"></param>
        public void CopyDataTo(ref EdgeListClass dest)
        {
            // Initialize the previous data first
            dest.Initialize();

            // The destination is cleared first, so it ends up holding exactly this list's
            // elements, shared not copied.
            foreach (LineClass line in this.Lines)
            {
                dest.Lines.Add(line);
            }

            foreach (ArcClass arc in this.Arcs)
            {
                dest.Arcs.Add(arc);
            }

            foreach (StringClass one in this.Strings)
            {
                dest.Strings.Add(one);
            }
        }

        /// <summary>
        /// Method to add all edges of the <paramref name="source"/> to this object.
        /// </summary>
        public void AddEdgeList(EdgeListClass source)
        {
            // Appends without clearing or checking for duplicates; the same object can appear
            // twice.
            foreach (LineClass line in source.Lines)
            {
                this.Lines.Add(line);
            }

            foreach (ArcClass arc in source.Arcs)
            {
                this.Arcs.Add(arc);
            }

            foreach (StringClass one in source.Strings)
            {
                this.Strings.Add(one);
            }
        }

        /// <summary>
        /// Method to add a lineEdge to the list of edges.
        /// </summary>
        public void AddLineEdge()
        {
            this.Lines.Add(new LineClass());
        }

        /// <summary>
        /// Method to add a ArcEdge to the list of edges.
        /// </summary>
        public void AddArcEdge()
        {
            this.Arcs.Add(new ArcClass());
        }

        public void AddTextEntity()
        {
            this.Strings.Add(new StringClass());
        }

        /// <summary>
        /// Method to delete the i'th lineEdge object
        /// </summary>
        /// <param name="i">The index of lineEdge object to be deleted</param>
        public void DeleteLineEdge(int i)
        {
            // Throws ArgumentOutOfRangeException if i is outside the list.
            this.Lines.RemoveAt(i);
        }

        /// <summary>
        /// Method to delete the i'th arcEdge object
        /// </summary>
        /// <param name="i">The index of arcEdge object to be deleted</param>
        public void DeleteArcEdge(int i)
        {
            this.Arcs.RemoveAt(i);
        }

        public void DeleteTextEntity(int i)
        {
            this.Strings.RemoveAt(i);
        }

        /// <summary>
        /// Method to get the LineClass object at the last index
        /// </summary>
        /// <returns>The LineClass object at the last index if the list is not empty.
        /// Otherwise returns NULL</returns>
        public LineClass LastLine
        {
            // Returns null when there are no lines, so callers must check before use.
            get
            {
                if (this.Lines.Count > 0)
                {
                    return this.Lines[this.Lines.Count - 1];
                }
                else
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Method to get the ArcClass object at the last index
        /// </summary>
        /// <returns>The ArcClass object at the last index if the list is not empty.
        /// Otherwise returns NULL</returns>
        public ArcClass LastArc
        {
            get
            {
                if (this.Arcs.Count > 0)
                {
                    return this.Arcs[this.Arcs.Count - 1];
                }
                else
                {
                    return null;
                }
            }
        }

        public StringClass LastString
        {
            get
            {
                if (this.Strings.Count > 0)
                {
                    return this.Strings[this.Strings.Count - 1];
                }
                else
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Method to get the minimum and the maximum points (X,Y,Z) of the bounding box
        /// containing the mesh.
        /// </summary>
        /// <param name="minPoint"></param>
        /// <param name="maxPoint"></param>
        public void GetBoundingBox(ref PointClass minPoint, ref PointClass maxPoint)
        {
            // Both output points are replaced with new objects, so references passed in are not
            // modified.
            minPoint = new PointClass();
            maxPoint = new PointClass();

            // With no lines the box falls back to min X,Z of 1 and max of -1, an inverted box that
            // the 0.001 padding below does not fix.
            minPoint.X = 1.0d;
            minPoint.Z = 1.0d;
            maxPoint.X = -1.0d;
            maxPoint.Z = -1.0d;

            // Only lines are measured; arcs and text do not widen the box.
            if (Lines.Count > 0)
            {
                // Seeding from the first start point keeps the search inside the real data instead
                // of the fallback values.
                Lines[0].StartPoint.CopyDataTo(ref minPoint);
                Lines[0].StartPoint.CopyDataTo(ref maxPoint);
                foreach (LineClass line in Lines)
                {
                    minPoint.X = System.Math.Min(line.StartPoint.X, minPoint.X);
                    minPoint.Y = System.Math.Min(line.StartPoint.Y, minPoint.Y);
                    minPoint.Z = System.Math.Min(line.StartPoint.Z, minPoint.Z);

                    minPoint.X = System.Math.Min(line.EndPoint.X, minPoint.X);
                    minPoint.Y = System.Math.Min(line.EndPoint.Y, minPoint.Y);
                    minPoint.Z = System.Math.Min(line.EndPoint.Z, minPoint.Z);

                    maxPoint.X = System.Math.Max(line.StartPoint.X, maxPoint.X);
                    maxPoint.Y = System.Math.Max(line.StartPoint.Y, maxPoint.Y);
                    maxPoint.Z = System.Math.Max(line.StartPoint.Z, maxPoint.Z);

                    maxPoint.X = System.Math.Max(line.EndPoint.X, maxPoint.X);
                    maxPoint.Y = System.Math.Max(line.EndPoint.Y, maxPoint.Y);
                    maxPoint.Z = System.Math.Max(line.EndPoint.Z, maxPoint.Z);
                }
            }

            // Each side is padded by 0.001 so end points on the boundary still fall strictly
            // inside. Example: X from 0 to 10 gives -0.001 to 10.001.
            minPoint.X -= 0.001d;
            minPoint.Y -= 0.001d;
            minPoint.Z -= 0.001d;

            maxPoint.X += 0.001d;
            maxPoint.Y += 0.001d;
            maxPoint.Z += 0.001d;

        }

        /// <summary>
        /// Method to get the extents of the mesh as a <see cref="RectangleF"/>
        /// containing the mesh.
        /// </summary>
        /// <returns></returns>
        public RectangleF GetExtents()
        {
            // Same measurement as GetBoundingBox on X and Z only and without padding; with no
            // lines the width and height come out as -2.
            PointClass minPoint = new PointClass();
            PointClass maxPoint = new PointClass();

            minPoint.X = 1.0d;
            minPoint.Z = 1.0d;
            maxPoint.X = -1.0d;
            maxPoint.Z = -1.0d;

            if (Lines.Count > 0)
            {
                Lines[0].StartPoint.CopyDataTo(ref minPoint);
                Lines[0].StartPoint.CopyDataTo(ref maxPoint);
                foreach (LineClass line in Lines)
                {
                    minPoint.X = System.Math.Min(line.StartPoint.X, minPoint.X);
                    minPoint.Z = System.Math.Min(line.StartPoint.Z, minPoint.Z);

                    minPoint.X = System.Math.Min(line.EndPoint.X, minPoint.X);
                    minPoint.Z = System.Math.Min(line.EndPoint.Z, minPoint.Z);

                    maxPoint.X = System.Math.Max(line.StartPoint.X, maxPoint.X);
                    maxPoint.Z = System.Math.Max(line.StartPoint.Z, maxPoint.Z);

                    maxPoint.X = System.Math.Max(line.EndPoint.X, maxPoint.X);
                    maxPoint.Z = System.Math.Max(line.EndPoint.Z, maxPoint.Z);
                }
            }

            // X maps to the rectangle's horizontal axis and Z to its vertical; values are narrowed
            // to float.
            return new RectangleF((float)minPoint.X, (float)minPoint.Z,
                                   (float)(maxPoint.X - minPoint.X),
                                   (float)(maxPoint.Z - minPoint.Z));

        }

        /// <summary>
        /// Method to clip mesh data to extents defined by the minPt and maxPt
        /// </summary>
        public void ClipLines(PointClass minPt, PointClass maxPt)
        {
            // The clip rectangle uses X and Z; Y is not used.
            RectangleF r1 = new RectangleF((float)minPt.X, (float)minPt.Z,
                                            (float)(maxPt.X - minPt.X),
                                            (float)(maxPt.Z - minPt.Z));

            List<LineClass> outside = new List<LineClass>();

            // Lines are collected and removed after the loop, because removing from a List during
            // foreach throws.
            foreach (LineClass line in Lines)
            {
                RectangleF intersect = Utils.GetIntersectRectangle(r1, line.Bounds);

                if (intersect == RectangleF.Empty)
                {
                    /// there is no intersecting rectangle 
                    /// that means the line is not within the extents
                    /// hence it is to be clipped out
                    outside.Add(line);
                }
                else
                {
                    /// assign the points to the line
                    line.StartPoint.X = intersect.Left;
                    // A kept line is replaced by the corners of its overlap with the clip box,
                    // running the same way as the line (see LineClass.Bounds). Example: a line
                    // from (12,5) to (2,1) clipped to X 0..10 becomes (10,5) to (2,1).
                    line.StartPoint.Z = intersect.Top;
                    line.EndPoint.X = intersect.Right;
                    line.EndPoint.Z = intersect.Bottom;
                }
            }

            // finally remove all lines outside the region
            foreach (LineClass line in outside)
            {
                Lines.Remove(line);
            }
        }
    }
}

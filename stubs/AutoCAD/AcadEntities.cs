// Stand-in for AutoCAD's drawing entities (see AcadApplication.cs): lines, texts, multi-line
// texts, aligned dimensions and lightweight polylines, with the properties this project sets.
// They keep what they are given; Update does nothing. GetBoundingBox estimates a text's extents
// from its height, its width factor and its number of characters (each as wide as it is high).
using System;
using System.Linq;
using System.Text.RegularExpressions;

namespace AutoCAD
{
    public abstract class AcadEntity
    {
        public string Layer { get; set; } = "0";
        public AcColor Color { get; set; }
        public ACAD_LWEIGHT Lineweight { get; set; }
        public bool Visible { get; set; } = true;

        public void Update() { }

        public void GetBoundingBox(out object minPoint, out object maxPoint)
        {
            double[] box = Box();
            minPoint = new[] { box[0], box[1], 0.0 };
            maxPoint = new[] { box[2], box[3], 0.0 };
        }

        /// <summary>minX, minY, maxX, maxY.</summary>
        internal abstract double[] Box();

        internal abstract string Describe();

        protected string Line(string kind, string points, string text, string more)
        {
            return string.Join("\t", kind, Layer, points, text, more);
        }

        protected static double[] BoxOf(params double[][] points)
        {
            return new[] { points.Min(p => p[0]), points.Min(p => p[1]), points.Max(p => p[0]), points.Max(p => p[1]) };
        }

        /// <summary>The box of a width x height block whose point (x, y) sits at the side named
        /// in an alignment or attachment name (Left/Center/Right, Top/Middle/Bottom or base).</summary>
        protected static double[] BoxAt(double[] p, string alignment, double width, double height)
        {
            double fx = alignment.EndsWith("Right") ? 1 : alignment.EndsWith("Center") || alignment.EndsWith("Middle") ? 0.5 : 0;
            double fy = alignment.Contains("Top") ? 1 : alignment.Contains("Middle") ? 0.5 : 0;
            return new[] { p[0] - fx * width, p[1] - fy * height, p[0] + (1 - fx) * width, p[1] + (1 - fy) * height };
        }
    }

    public class AcadLine : AcadEntity
    {
        public double[] StartPoint { get; set; }
        public double[] EndPoint { get; set; }
        public double LinetypeScale { get; set; } = 1;

        internal override double[] Box() { return BoxOf(StartPoint, EndPoint); }
        internal override string Describe() { return Line("LINE", AcadDocument.Points(StartPoint, EndPoint), "", "ltscale=" + AcadDocument.N(LinetypeScale)); }
    }

    public class AcadText : AcadEntity
    {
        public string TextString { get; set; }
        public double[] InsertionPoint { get; set; }
        public double[] TextAlignmentPoint { get; set; }
        public AcAlignment Alignment { get; set; }
        public string StyleName { get; set; } = "Standard";
        public double Height { get; set; }
        public double ScaleFactor { get; set; } = 1;
        public double Rotation { get; set; }

        /// <summary>Left-aligned text sits at its insertion point, any other at its alignment point.</summary>
        private double[] At { get { return Alignment == AcAlignment.acAlignmentLeft || TextAlignmentPoint == null ? InsertionPoint : TextAlignmentPoint; } }

        internal override double[] Box() { return BoxAt(At, Alignment.ToString(), TextString.Length * Height * ScaleFactor, Height); }
        internal override string Describe() { return Line("TEXT", AcadDocument.Points(At), TextString, "height=" + AcadDocument.N(Height) + " align=" + Alignment + " style=" + StyleName); }
    }

    public class AcadMText : AcadEntity
    {
        public string TextString { get; set; }
        public double[] InsertionPoint { get; set; }
        public double Width { get; set; }
        public AcAttachmentPoint AttachmentPoint { get; set; } = AcAttachmentPoint.acAttachmentPointTopLeft;
        public AcDrawingDirection DrawingDirection { get; set; } = AcDrawingDirection.acLeftToRight;
        public AcLineSpacingStyle LineSpacingStyle { get; set; } = AcLineSpacingStyle.acLineSpacingStyleAtLeast;
        public string StyleName { get; set; } = "Standard";
        public double Height { get; set; } = 2.5;
        public double Rotation { get; set; }

        /// <summary>Paragraphs (\P) wrap at Width when it isn't 0; lines are 5/3 of the height apart.
        /// Format codes ({, }, \x...;) take no room, \U+xxxx one character.</summary>
        internal override double[] Box()
        {
            int[] lengths = TextString.Split(new[] { "\\P" }, StringSplitOptions.None)
                .Select(p => Regex.Replace(Regex.Replace(p, @"\\U\+\w{4}", "?"), @"\\[A-Za-z][^;]*;|[{}]", "").Length).ToArray();
            double width = lengths.Max() * Height;
            int lines = lengths.Sum(n => Width > 0 ? Math.Max(1, (int)Math.Ceiling(n * Height / Width)) : 1);
            if (Width > 0) width = Math.Min(width, Width);
            return BoxAt(InsertionPoint, AttachmentPoint.ToString(), width, Height + (lines - 1) * Height * 5 / 3);
        }

        internal override string Describe() { return Line("MTEXT", AcadDocument.Points(InsertionPoint), TextString, "height=" + AcadDocument.N(Height) + " attach=" + AttachmentPoint + " style=" + StyleName); }
    }

    public class AcadDimAligned : AcadEntity
    {
        public double[] ExtLine1Point { get; set; }
        public double[] ExtLine2Point { get; set; }
        public double[] TextPosition { get; set; }
        public double ExtensionLineOffset { get; set; }
        public double ExtensionLineExtend { get; set; }
        public string TextOverride { get; set; } = "";

        internal override double[] Box() { return BoxOf(ExtLine1Point, ExtLine2Point, TextPosition); }
        internal override string Describe() { return Line("DIMALIGNED", AcadDocument.Points(ExtLine1Point, ExtLine2Point, TextPosition), TextOverride, ""); }
    }

    public class AcadLWPolyline : AcadEntity
    {
        /// <summary>x1, y1, x2, y2, ...</summary>
        public double[] Coordinates { get; set; }

        private double[][] Vertices { get { return Enumerable.Range(0, Coordinates.Length / 2).Select(i => new[] { Coordinates[2 * i], Coordinates[2 * i + 1], 0.0 }).ToArray(); } }

        internal override double[] Box() { return BoxOf(Vertices); }
        internal override string Describe() { return Line("LWPOLYLINE", AcadDocument.Points(Vertices), "", ""); }
    }
}

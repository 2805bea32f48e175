// Stand-in for AutoCAD's late-bound object model (AutoCAD is a CAD host and can't be had here),
// written from this project's callers (ACADInterfaceDlg*.vb, Lib AcadUtils.cs): only the members
// they call. This file: Application, Preferences, Document, Utility, Layers, TextStyles and the
// model/paper space blocks; the entities are in AcadEntities.cs.
//
// Found like AutoCAD through ProgID "AutoCAD.Application" (VB's CreateObject finds this class
// under Mono by its ProgId attribute). Each new Application holds one empty drawing: layer "0",
// text style "Standard", DIMSCALE 1, no support folders (so no font files are found).
//
// Its own settings (environment variables):
// - CULVERT_ACAD_POINTS: the points Utility.GetPoint gives in place of the user's picks, as
//   "x,y[,z];x,y[,z];..." - the n-th call gets the n-th point, later calls the last one.
//   Default "0,0,0".
// - CULVERT_ACAD_DRAWING: the file the drawing is written to, when the Application is made
//   Visible (a program shows AutoCAD when its drawing is done). Default culvert-acad-drawing.txt
//   in the temp folder. Plain text: the layers, the text styles, then one entity a line, the
//   fields tab-separated: kind, layer, points (x,y,z;x,y,z...), text, other properties.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;

namespace AutoCAD
{
    [ComVisible(true), ProgId("AutoCAD.Application")]
    public class AcadApplication
    {
        private bool visible;

        public AcadApplication()
        {
            ActiveDocument = new AcadDocument(this);
            Preferences = new AcadPreferences();
        }

        public AcWindowState WindowState { get; set; }
        public AcadDocument ActiveDocument { get; private set; }
        public AcadPreferences Preferences { get; private set; }

        /// <summary>Showing the application writes its drawing (see the top of this file).</summary>
        public bool Visible
        {
            get { return visible; }
            set { visible = value; if (value) ActiveDocument.Write(); }
        }
    }

    public class AcadPreferences
    {
        public AcadPreferences() { Files = new AcadPreferencesFiles(); }
        public AcadPreferencesFiles Files { get; private set; }
    }

    public class AcadPreferencesFiles
    {
        /// <summary>The font folders, ";"-separated: none.</summary>
        public string SupportPath { get { return ""; } }
    }

    public class AcadDocument
    {
        public AcadDocument(AcadApplication application)
        {
            Application = application;
            Layers = new AcadLayers();
            TextStyles = new AcadTextStyles();
            Utility = new AcadUtility();
            ModelSpace = new AcadBlock();
            PaperSpace = new AcadBlock();
        }

        public AcadApplication Application { get; private set; }
        public AcadLayers Layers { get; private set; }
        public AcadTextStyles TextStyles { get; private set; }
        public AcadUtility Utility { get; private set; }
        public AcadBlock ModelSpace { get; private set; }
        public AcadBlock PaperSpace { get; private set; }

        public object GetVariable(string name)
        {
            switch (name.ToUpperInvariant())
            {
                case "DIMSCALE": return 1.0;
                case "TEXTSTYLE": return "Standard";
                default: throw new COMException("Unknown system variable " + name);
            }
        }

        internal void Write()
        {
            var text = new StringBuilder("# Drawing of the AutoCAD stand-in: kind, layer, points, text, properties\n");
            foreach (AcadLayer l in Layers)
                text.AppendFormat("LAYER\t{0}\t\t\tcolor={1} lineweight={2} linetype={3}\n", l.Name, l.Color, l.Lineweight, l.Linetype);
            foreach (AcadTextStyle s in TextStyles)
                text.AppendFormat("STYLE\t{0}\t\t\tfont={1}\n", s.Name, s.FontFile);
            text.Append("# model space\n");
            foreach (AcadEntity e in ModelSpace.Entities) text.Append(e.Describe()).Append('\n');
            text.Append("# paper space\n");
            foreach (AcadEntity e in PaperSpace.Entities) text.Append(e.Describe()).Append('\n');
            string file = Environment.GetEnvironmentVariable("CULVERT_ACAD_DRAWING");
            if (string.IsNullOrEmpty(file)) file = Path.Combine(Path.GetTempPath(), "culvert-acad-drawing.txt");
            File.WriteAllText(file, text.ToString());
        }

        internal static string Points(params double[][] points)
        {
            return string.Join(";", points.Select(p => string.Join(",", p.Select(N))));
        }

        internal static string N(double v) { return v.ToString("0.######", CultureInfo.InvariantCulture); }
    }

    public class AcadUtility
    {
        private int picks;

        /// <summary>The next point of CULVERT_ACAD_POINTS (see the top of this file); the prompt
        /// is not shown.</summary>
        public object GetPoint(object point = null, string prompt = "")
        {
            string setting = Environment.GetEnvironmentVariable("CULVERT_ACAD_POINTS");
            string[] points = (string.IsNullOrEmpty(setting) ? "0,0,0" : setting).Split(';');
            string[] xyz = points[Math.Min(picks++, points.Length - 1)].Split(',');
            var result = new double[3];
            for (int i = 0; i < xyz.Length && i < 3; i++) result[i] = double.Parse(xyz[i], CultureInfo.InvariantCulture);
            return result;
        }
    }

    public class AcadLayer
    {
        public string Name { get; set; }
        public AcColor Color { get; set; }
        public ACAD_LWEIGHT Lineweight { get; set; }
        public string Linetype { get; set; }
    }

    public class AcadLayers : IEnumerable
    {
        private readonly List<AcadLayer> layers = new List<AcadLayer> { new AcadLayer { Name = "0", Color = AcColor.acWhite, Linetype = "Continuous" } };

        /// <summary>The layer of that name, made if it isn't there.</summary>
        public AcadLayer Add(string name)
        {
            AcadLayer layer = layers.FirstOrDefault(l => string.Equals(l.Name, name, StringComparison.OrdinalIgnoreCase));
            if (layer == null) layers.Add(layer = new AcadLayer { Name = name, Color = AcColor.acWhite, Linetype = "Continuous" });
            return layer;
        }

        public IEnumerator GetEnumerator() { return layers.GetEnumerator(); }
    }

    public class AcadTextStyle
    {
        public string Name { get; set; }
        public string FontFile { get; set; }
        public double Height { get; set; }
        public double ObliqueAngle { get; set; }
        public double Width { get; set; }
    }

    public class AcadTextStyles : IEnumerable
    {
        private readonly List<AcadTextStyle> styles = new List<AcadTextStyle> { new AcadTextStyle { Name = "Standard", FontFile = "txt", Width = 1 } };

        /// <summary>The style of that name, made if it isn't there.</summary>
        public AcadTextStyle Add(string name)
        {
            AcadTextStyle style = styles.FirstOrDefault(s => string.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase));
            if (style == null) styles.Add(style = new AcadTextStyle { Name = name, FontFile = "txt", Width = 1 });
            return style;
        }

        public IEnumerator GetEnumerator() { return styles.GetEnumerator(); }
    }

    /// <summary>Model space or paper space: the entities drawn in it, in order.</summary>
    public class AcadBlock
    {
        internal readonly List<AcadEntity> Entities = new List<AcadEntity>();

        public int Count { get { return Entities.Count; } }
        public AcadEntity Item(int index) { return Entities[index]; }

        public AcadLine AddLine(double[] startPoint, double[] endPoint) { return Add(new AcadLine { StartPoint = startPoint, EndPoint = endPoint }); }
        public AcadText AddText(string textString, double[] insertionPoint, double height) { return Add(new AcadText { TextString = textString, InsertionPoint = insertionPoint, Height = height }); }
        public AcadMText AddMText(double[] insertionPoint, double width, string text) { return Add(new AcadMText { InsertionPoint = insertionPoint, Width = width, TextString = text }); }
        public AcadDimAligned AddDimAligned(double[] extLine1Point, double[] extLine2Point, double[] textPosition) { return Add(new AcadDimAligned { ExtLine1Point = extLine1Point, ExtLine2Point = extLine2Point, TextPosition = textPosition }); }
        public AcadLWPolyline AddLightWeightPolyline(double[] verticesList) { return Add(new AcadLWPolyline { Coordinates = verticesList }); }

        private T Add<T>(T entity) where T : AcadEntity
        {
            Entities.Add(entity);
            return entity;
        }
    }
}

using System.Drawing;

namespace CulvertLibrary
{
    /// <summary>
    /// A text placed at a point. HorzPos and VertPos are read as their sign: 0 centres the text
    /// on the point; a positive HorzPos puts the text left of it and a positive VertPos above it.
    /// </summary>
    public class StringClass
    {
        public StringClass() : this(new PointClass(), 0, 0, "")
        {
        }

        public StringClass(PointClass insertPoint, int horzPos, int vertPos, string text)
        {
            InsertPoint = insertPoint;
            HorzPos = horzPos;
            VertPos = vertPos;
            Text = text;
            Color = Color.Black;
            FontSize = 8.0;
        }

        public PointClass InsertPoint { get; set; }
        public string Text { get; set; }
        public int HorzPos { get; set; }
        public int VertPos { get; set; }
        public Color Color { get; set; }
        public double FontSize { get; set; }
    }
}

/*
 * Holds the AutoCAD export settings as plain mutable properties, each given a default by the
 * constructor. CopyTo assigns all thirteen properties to another instance, so afterwards none of
 * the target's earlier values remain.
 */
namespace CulvertLibrary
{
    /// <summary>
    /// The AutoCAD export's settings: layer names, text style and the layout of the exported
    /// sections, in drawing units. Layer and font names are upper case, as AutoCAD reports them.
    /// </summary>
    public class AcadOptions
    {
        /// <summary>
        /// Gives every property a value, so no layer or font name starts out null.
        /// </summary>
        public AcadOptions()
        {
            CulvertLayerName = "CULVERT";
            DatumLayerName = "DATUM";
            DescriptionLayerName = "DESCRIPTION";
            DesignLayerName = "DESIGN";
            ExistingLayerName = "EXISTING";
            ReportLayerName = "REPORT";
            DescriptionFont = "STANDARD";
            TextHeight = 2.5;
            ScaleFactor = 1000.0;
            ExtraOffset = 2.0;
            HorzGap = 10.0;
            VertGap = 10.0;
            MaxColumnHt = 200.0;
        }

        public string CulvertLayerName { get; set; }
        public string DatumLayerName { get; set; }
        public string DescriptionLayerName { get; set; }
        public string DesignLayerName { get; set; }
        public string ExistingLayerName { get; set; }
        public string ReportLayerName { get; set; }
        public string DescriptionFont { get; set; }
        public double TextHeight { get; set; }
        public double ScaleFactor { get; set; }
        public double ExtraOffset { get; set; }
        public double HorzGap { get; set; }
        public double VertGap { get; set; }
        public double MaxColumnHt { get; set; }

        /// <summary>
        /// Overwrites each property of dest with this instance's value. A property added to the
        /// class is copied only if it is also assigned here. A null dest throws
        /// NullReferenceException on the first assignment.
        /// </summary>
        public void CopyTo(AcadOptions dest)
        {
            dest.CulvertLayerName = CulvertLayerName;
            dest.DatumLayerName = DatumLayerName;
            dest.DescriptionLayerName = DescriptionLayerName;
            dest.DesignLayerName = DesignLayerName;
            dest.ExistingLayerName = ExistingLayerName;
            dest.ReportLayerName = ReportLayerName;
            dest.DescriptionFont = DescriptionFont;
            dest.TextHeight = TextHeight;
            dest.ScaleFactor = ScaleFactor;
            dest.ExtraOffset = ExtraOffset;
            dest.HorzGap = HorzGap;
            dest.VertGap = VertGap;
            dest.MaxColumnHt = MaxColumnHt;
        }
    }
}

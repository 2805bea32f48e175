// Stand-in for the enumerations of AutoCAD's type library (AutoCAD is a CAD host and can't be
// had here). Only the members this project's code uses; the values are this stand-in's own,
// except the line weights, whose names give them in hundredths of a millimetre.
namespace AutoCAD
{
    public enum AcWindowState { acNorm = 1 }

    public enum AcColor { acYellow = 2, acGreen = 3, acCyan = 4, acBlue = 5, acMagenta = 6, acWhite = 7 }

    public enum AcActiveSpace { acModelSpace = 1 }

    public enum AcAlignment
    {
        acAlignmentLeft, acAlignmentCenter, acAlignmentRight, acAlignmentAligned, acAlignmentMiddle, acAlignmentFit,
        acAlignmentTopLeft, acAlignmentTopCenter, acAlignmentTopRight,
        acAlignmentMiddleLeft, acAlignmentMiddleCenter, acAlignmentMiddleRight,
        acAlignmentBottomLeft, acAlignmentBottomCenter, acAlignmentBottomRight
    }

    public enum AcAttachmentPoint
    {
        acAttachmentPointTopLeft = 1, acAttachmentPointTopCenter, acAttachmentPointTopRight,
        acAttachmentPointMiddleLeft, acAttachmentPointMiddleCenter, acAttachmentPointMiddleRight,
        acAttachmentPointBottomLeft, acAttachmentPointBottomCenter, acAttachmentPointBottomRight
    }

    public enum AcDrawingDirection { acLeftToRight = 1, acRightToLeft, acTopToBottom, acBottomToTop, acByStyle }

    public enum AcLineSpacingStyle { acLineSpacingStyleAtLeast = 1, acLineSpacingStyleExactly = 2 }

    public enum ACAD_LWEIGHT
    {
        acLnWt018 = 18, acLnWt025 = 25, acLnWt035 = 35, acLnWt050 = 50, acLnWt070 = 70, acLnWt100 = 100, acLnWt140 = 140, acLnWt200 = 200
    }
}

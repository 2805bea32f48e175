/*
 * Finds or starts AutoCAD through COM and prepares a drawing for culvert output. IsAutoCADRunning
 * and GetAcadApplication both look for a running instance under the AutoCAD.Application ProgID,
 * and the second starts a new one if that fails. SetupCulvertLayers takes a document from that
 * application and adds whichever of six configured layers, and the description text style, it
 * lacks, styling each new layer. Release gives a COM reference back once the caller is done with
 * it.
 */
using System;
using System.Runtime.InteropServices;
using AutoCAD;

namespace CulvertLibrary
{
    public static class AcadUtils
    {
        /// <summary>
        /// Reports only whether an instance can be attached; the object found is dropped at once,
        /// and only a COMException counts as no instance.
        /// </summary>
        public static bool IsAutoCADRunning()
        {
            bool success = true;
            try
            {
                Marshal.GetActiveObject("AutoCAD.Application");
            }
            catch (COMException)
            {
                success = false;
            }
            return success;
        }

        /// <summary>
        /// Attaches first and starts a new instance only if that fails; since the catch takes any
        /// exception, a failure setting WindowState on an attached instance also starts a new one.
        /// </summary>
        public static dynamic GetAcadApplication()
        {
            dynamic acadApp = null;
            try
            {
                acadApp = Marshal.GetActiveObject("AutoCAD.Application");
                // Make it visible
                acadApp.WindowState = AcWindowState.acNorm;
            }
            catch
            {
                // Create new instance
                // VB's CreateObject does GetTypeFromProgID and CreateInstance; Mono lacks the
                // first, its CreateObject finds a class of the program's folder by ProgId.
                // Throws if no program is registered under this ProgID.
                acadApp = Microsoft.VisualBasic.Interaction.CreateObject("AutoCAD.Application");
                acadApp.WindowState = AcWindowState.acNorm;
            }
            return acadApp;
        }

        /// <summary>
        /// Scans the existing layers once, noting each required name it finds, then adds only the
        /// missing ones, so a second call on the same document adds nothing.
        /// </summary>
        public static void SetupCulvertLayers(dynamic acadDoc, AcadOptions options)
        {
            bool hasCulvert = false;
            bool hasDatum = false;
            bool hasDesc = false;
            bool hasDesign = false;
            bool hasExist = false;
            bool hasReport = false;

            foreach (dynamic layer in acadDoc.Layers)
            {
                // Only the existing name is uppercased, so option names must be uppercase to
                // match: a layer "culvert" matches "CULVERT", but an option "Culvert" never
                // matches and Add is attempted. The else chain lets one layer set at most one
                // flag.
                if (!hasCulvert && layer.Name.ToUpper() == options.CulvertLayerName) hasCulvert = true;
                else if (!hasDatum && layer.Name.ToUpper() == options.DatumLayerName) hasDatum = true;
                else if (!hasDesc && layer.Name.ToUpper() == options.DescriptionLayerName) hasDesc = true;
                else if (!hasDesign && layer.Name.ToUpper() == options.DesignLayerName) hasDesign = true;
                else if (!hasExist && layer.Name.ToUpper() == options.ExistingLayerName) hasExist = true;
                else if (!hasReport && layer.Name.ToUpper() == options.ReportLayerName) hasReport = true;
            }

            // Create if missing
            if (!hasCulvert)
            {
                dynamic layer = acadDoc.Layers.Add(options.CulvertLayerName);
                layer.Color = AcColor.acYellow; // 2
                layer.Lineweight = ACAD_LWEIGHT.acLnWt035;
                layer.Linetype = "Continuous";
            }
            if (!hasDatum)
            {
                dynamic layer = acadDoc.Layers.Add(options.DatumLayerName);
                layer.Color = AcColor.acGreen; // 3
                layer.Lineweight = ACAD_LWEIGHT.acLnWt050;
                // Each assignment that throws, for example for a linetype not loaded in the
                // drawing, falls through to the next choice, ending at Continuous.
                try { layer.Linetype = "MR_CHN"; }
                catch (Exception) { try { layer.Linetype = "CENTER"; } catch(Exception) { try { layer.Linetype = "PHANTOM2"; } catch(Exception) { layer.Linetype = "Continuous"; } } }
            }
            if (!hasDesc)
            {
                dynamic layer = acadDoc.Layers.Add(options.DescriptionLayerName);
                layer.Color = AcColor.acYellow;
                layer.Lineweight = ACAD_LWEIGHT.acLnWt035;
                layer.Linetype = "Continuous";
            }
             if (!hasDesign)
            {
                dynamic layer = acadDoc.Layers.Add(options.DesignLayerName);
                layer.Color = AcColor.acYellow;
                layer.Lineweight = ACAD_LWEIGHT.acLnWt035;
                layer.Linetype = "Continuous";
            }
            if (!hasExist)
            {
                dynamic layer = acadDoc.Layers.Add(options.ExistingLayerName);
                layer.Color = AcColor.acWhite;
                layer.Lineweight = ACAD_LWEIGHT.acLnWt025;
                layer.Linetype = "Continuous";
            }
             if (!hasReport)
            {
                dynamic layer = acadDoc.Layers.Add(options.ReportLayerName);
                layer.Color = AcColor.acWhite;
                layer.Lineweight = ACAD_LWEIGHT.acLnWt025;
                layer.Linetype = "Continuous";
            }
            
            // Check Text Style
            bool hasTextStyle = false;
            foreach (dynamic style in acadDoc.TextStyles)
            {
                // The uppercase rule for layer names applies here too, so DescriptionFont must be
                // uppercase to find an existing style.
                if (style.Name.ToUpper() == options.DescriptionFont)
                {
                    hasTextStyle = true;
                    break;
                }
            }
            if (!hasTextStyle)
            {
                // The style is added by name only; no font file or height is set here.
                acadDoc.TextStyles.Add(options.DescriptionFont);
            }
        }

        /// <summary>
        /// Lowers the wrapper's COM reference count; the caller should not use the object after
        /// this call.
        /// </summary>
        public static void Release(object comObject)
        {
             Marshal.ReleaseComObject(comObject);
             comObject = null;
        }
    }
}

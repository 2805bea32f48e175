' Writes culvert cross-sections and text into an AutoCAD drawing through late-bound COM calls,
' from a form whose numeric boxes edit a shared AcadOptions object. Load keeps a copy of the
' options and then binds five text boxes to option properties. Cancel copies that saved copy back,
' and OK runs the export with the edited options. The export asks for an insertion point and draws
' each culvert's section. It measures the new model-space entities to place the next section, then
' draws the report. The text helpers add MText scaled by DIMSCALE and coloured by height band, and
' set up a romans.shx style only when that font is found on AutoCAD's support path.
Imports System.Math
Imports AutoCAD
Imports System.IO
Imports CulvertLibrary
Imports CulvertLibrary.Geometry
Imports CulvertLibrary.CrossSection
Imports ReportFormat.mrReportFormat
Imports TMR.Win.Drawing

Partial Public Class ACADInterfaceDlg
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Snapshot taken at Load before any edits; Cancel copies it back so changes made through the
    ''' bound boxes are undone.
    ''' </summary>
    Private OriginalAcadOptions As CulvertLibrary.AcadOptions
    Public StdSpecData As StdSpecDataClass

    ''' <summary>
    ''' These five boxes are bound in BindDataControls to ScaleFactor, VertGap, HorzGap, MaxColumnHt
    ''' and ExtraOffset, so typing in them changes AcadOptions directly.
    ''' </summary>
    Public WithEvents txtScaleFactor As CulvertLibrary.NumericTextBox

    Public WithEvents txtVertGap As CulvertLibrary.NumericTextBox

    Public WithEvents txtHorzGap As CulvertLibrary.NumericTextBox

    Public WithEvents txtMaxHeight As CulvertLibrary.NumericTextBox

    Public WithEvents txtOffset As CulvertLibrary.NumericTextBox

    ''' <summary>
    ''' Any drawSpace other than acModelSpace goes to paper space, and TotalHeight is returned
    ''' through ByRef from the final bounding box. Example: height 2.5 with DIMSCALE 100 gives text
    ''' 250 high, but colour and lineweight come from the unscaled 2.5.
    ''' </summary>
    Private Sub MR_InsertMText(ByRef acadDoc As Object, ByVal textString As String, ByVal insertPtX As Double, ByVal insertPtY As Double, ByVal height As Double, ByVal width As Double, ByVal rotation As Double, ByRef TotalHeight As Double, Optional ByVal drawSpace As Object = AutoCAD.AcActiveSpace.acModelSpace, Optional ByVal textAlignment As String = "TL", Optional ByVal drawingDirection As Object = 0, Optional ByVal styleName As String = "MR_ROMANS", Optional ByVal rLayer As String = "0", Optional ByVal TTF_Name As String = "", Optional ByVal TTF_NameRequired As Boolean = False)

        'inserts a multi-line text object into the passed drawing and returns its total height.


        Dim mtext As Object
        Dim insertionPoint(2) As Double
        Dim TextScaleFactor As Double
        Dim textAdjustedHeight As Double

        Dim LowerLeft As Object = Nothing
        Dim UpperRight As Object = Nothing

        TotalHeight = 0

        TextScaleFactor = acadDoc.GetVariable("DIMSCALE")
        ' A DIMSCALE of 0 would make the text zero height, so it is treated as 1.
        If TextScaleFactor = 0 Then TextScaleFactor = 1
        textAdjustedHeight = height * TextScaleFactor

        insertionPoint(0) = insertPtX
        insertionPoint(1) = insertPtY
        insertionPoint(2) = 0

        '-----Test if TTF Text is Required
        If TTF_NameRequired = True Then
            If drawSpace = AutoCAD.AcActiveSpace.acModelSpace Then
                mtext = acadDoc.ModelSpace.AddMText(insertionPoint, width, MR_SetFontString(TTF_Name, textString))
            Else
                mtext = acadDoc.PaperSpace.AddMText(insertionPoint, width, MR_SetFontString(TTF_Name, textString))
            End If
        Else
            If drawSpace = AutoCAD.AcActiveSpace.acModelSpace Then
                mtext = acadDoc.ModelSpace.AddMText(insertionPoint, width, textString)
            Else
                mtext = acadDoc.PaperSpace.AddMText(insertionPoint, width, textString)
            End If

        End If

        mtext.Layer = rLayer
        mtext.styleName = styleName
        mtext.height = textAdjustedHeight

        ' Bands test the requested height, not textAdjustedHeight, so the same call gives the same
        ' colour at any drawing scale. Case Else is reached only for NaN, since the bands above
        ' cover every other number.
        Select Case height
            Case Is < 2
                mtext.Color = AcColor.acCyan
                mtext.Lineweight = ACAD_LWEIGHT.acLnWt018
            Case Is < 3
                mtext.Color = AcColor.acWhite
                mtext.Lineweight = ACAD_LWEIGHT.acLnWt025
            Case Is < 4.5
                mtext.Color = AcColor.acYellow
                mtext.Lineweight = ACAD_LWEIGHT.acLnWt035
            Case Is < 6
                mtext.Color = AcColor.acGreen
                mtext.Lineweight = ACAD_LWEIGHT.acLnWt050
            Case Is < 8
                mtext.Color = AcColor.acBlue
                mtext.Lineweight = ACAD_LWEIGHT.acLnWt070
            Case Is < 14
                mtext.Color = AcColor.acMagenta
                mtext.Lineweight = ACAD_LWEIGHT.acLnWt100
            Case Is < 17
                mtext.Color = 241
                mtext.Lineweight = ACAD_LWEIGHT.acLnWt140
            Case Is >= 17
                mtext.Color = 170
                mtext.Lineweight = ACAD_LWEIGHT.acLnWt200

            Case Else
                mtext.Color = AcColor.acYellow
                mtext.Lineweight = ACAD_LWEIGHT.acLnWt035

        End Select

        'Appears that setting the Column text alignment differs depending on the version of ACAD.  (Setting after height works!)

        Select Case UCase(textAlignment)
            ' The code is upper-cased first, so "tc" matches "TC", and any unrecognised code falls
            ' back to top-left.
            Case "TL"
                mtext.AttachmentPoint = AutoCAD.AcAttachmentPoint.acAttachmentPointTopLeft
            Case "TC"
                mtext.AttachmentPoint = AutoCAD.AcAttachmentPoint.acAttachmentPointTopCenter
            Case "TR"
                mtext.AttachmentPoint = AutoCAD.AcAttachmentPoint.acAttachmentPointTopRight
            Case "ML"
                mtext.AttachmentPoint = AutoCAD.AcAttachmentPoint.acAttachmentPointMiddleLeft
            Case "MC"
                mtext.AttachmentPoint = AutoCAD.AcAttachmentPoint.acAttachmentPointMiddleCenter
            Case "MR"
                mtext.AttachmentPoint = AutoCAD.AcAttachmentPoint.acAttachmentPointMiddleRight
            Case "BL"
                mtext.AttachmentPoint = AutoCAD.AcAttachmentPoint.acAttachmentPointBottomLeft
            Case "BC"
                mtext.AttachmentPoint = AutoCAD.AcAttachmentPoint.acAttachmentPointBottomCenter
            Case "BR"
                mtext.AttachmentPoint = AutoCAD.AcAttachmentPoint.acAttachmentPointBottomRight
            Case Else
                mtext.AttachmentPoint = AutoCAD.AcAttachmentPoint.acAttachmentPointTopLeft
        End Select

        mtext.LineSpacingStyle = AcLineSpacingStyle.acLineSpacingStyleExactly

        ' drawingDirection is an Object compared against each enum value, and anything that
        ' matches none of the five falls back to left-to-right.
        If drawingDirection = AcDrawingDirection.acLeftToRight Then
            mtext.drawingDirection = AcDrawingDirection.acLeftToRight
        ElseIf drawingDirection = AcDrawingDirection.acTopToBottom Then
            mtext.drawingDirection = AcDrawingDirection.acTopToBottom
        ElseIf drawingDirection = AcDrawingDirection.acRightToLeft Then
            mtext.drawingDirection = AcDrawingDirection.acRightToLeft
        ElseIf drawingDirection = AcDrawingDirection.acBottomToTop Then
            mtext.drawingDirection = AcDrawingDirection.acBottomToTop
        ElseIf drawingDirection = AcDrawingDirection.acByStyle Then
            mtext.drawingDirection = AcDrawingDirection.acByStyle
        Else
            mtext.drawingDirection = AcDrawingDirection.acLeftToRight
        End If

        mtext.insertionPoint = insertionPoint
        mtext.Rotation = rotation
        ' Insertion point and rotation are set after alignment and height, and Update runs before
        ' the bounding box is read, so TotalHeight reflects the final placement.
        mtext.Update()

        'Get the lower and upper bounding box coordinates
        mtext.GetBoundingBox(LowerLeft, UpperRight)

        'Calculate the total height.....pass this back to subroutine
        TotalHeight = UpperRight(1) - LowerLeft(1)

        mtext = Nothing


    End Sub

    ''' <summary>
    ''' Wraps the text in an inline MText font override. A string that is exactly one backslash or
    ''' brace is escaped, so "{" with font "Arial" gives "{\fArial|b0|i0|c0|p2;\{}". Longer strings
    ''' are wrapped unchanged.
    ''' </summary>
    Private Function MR_SetFontString(ByVal FontName As String, ByVal textString As String) As String

        If textString = "\" Or textString = "{" Or textString = "}" Then
            MR_SetFontString = "{\f" & FontName & "|b0|i0|c0|p2;\" & textString & "}"
        Else
            MR_SetFontString = "{\f" & FontName & "|b0|i0|c0|p2;" & textString & "}"
        End If


    End Function

    ''' <summary>
    ''' Scans the drawing's TextStyles and returns True at the first style whose Name equals
    ''' styleName, or False when none matches or the collection is empty.
    ''' </summary>
    Private Function MR_CheckTextStyleExists(ByRef acadDoc As Object, ByVal styleName As String) As Boolean

        'function that checks if the passed text style exists

        Dim allTextStylesCol As Object
        Dim aTextStyle As Object


        allTextStylesCol = acadDoc.TextStyles

        For Each aTextStyle In allTextStylesCol
            If aTextStyle.Name = styleName Then
                MR_CheckTextStyleExists = True
                Exit Function
            End If

        Next

        MR_CheckTextStyleExists = False

    End Function

    ''' <summary>
    ''' A style is added only when MR_GetFontFilePath finds the font on the support path; otherwise
    ''' it returns False and the drawing is untouched. The style's fontFile gets the bare name, not
    ''' the found path, and the angle is converted from degrees to radians.
    ''' </summary>
    Private Function MR_CreateTextStyle(ByRef acadDoc As Object, ByVal styleName As String, ByVal FontName As String, Optional ByVal height As Double = 0, Optional ByVal width As Double = 1, Optional ByVal ObliqueAngle As Double = 0) As Boolean

        'function creates a text style using the passed parameters: FontName e.g. "Simplex.shx", width(scale of font in x) and ObliqueAngle (in degrees)
        'The function checks if the fontfile is valid and exits if not

        Dim oTextStyle As Object
        Dim allTextStylesCol As Object
        Dim strFontFilePath As String

        ' CStr is needed because MR_GetFontFilePath has no declared return type and so returns
        ' Object.
        strFontFilePath = CStr(MR_GetFontFilePath(acadDoc, FontName))

        If strFontFilePath <> "" Then

            allTextStylesCol = acadDoc.TextStyles
            oTextStyle = allTextStylesCol.Add(styleName)

            oTextStyle.fontFile = FontName
            oTextStyle.height = height
            oTextStyle.ObliqueAngle = DegreesToRadians(ObliqueAngle)
            oTextStyle.width = width

            MR_CreateTextStyle = True
        Else
            MR_CreateTextStyle = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Returns the style name to use. It reuses MR_ROMANS if present, or creates it from romans.shx
    ''' with height 0 and width factor 0.8. If neither works, it falls back to the drawing's current
    ''' TEXTSTYLE.
    ''' </summary>
    Private Function MR_CreateCulvertTextStyle(ByRef acadDoc As Object) As String


        Dim acadTextStyle As String

        acadTextStyle = "MR_ROMANS"

        If MR_CheckTextStyleExists(acadDoc, acadTextStyle) Then
            MR_CreateCulvertTextStyle = acadTextStyle
        ElseIf MR_CreateTextStyle(acadDoc, acadTextStyle, "romans.shx", 0, 0.8) Then
            MR_CreateCulvertTextStyle = acadTextStyle
        Else
            MR_CreateCulvertTextStyle = acadDoc.GetVariable("TEXTSTYLE")
        End If

    End Function

    ''' <summary>
    ''' Val reads only the leading number of the ACADVER string and ignores anything after it. The
    ''' test is strictly greater than 17, so a value of exactly 17 returns False.
    ''' </summary>
    Private Function IsAutoCAD2008orLater(ByRef acadDoc As Object) As Boolean

        Dim sAutoCADVer As String
        Dim dAutoCADVer As Double

        sAutoCADVer = acadDoc.GetVariable("ACADVER")

        dAutoCADVer = Val(sAutoCADVer)

        If dAutoCADVer > 17 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Tries each semicolon-separated support folder in order and returns the first folder joined
    ''' with FontName. It returns an empty string when the support path is empty or no folder holds
    ''' the file.
    ''' </summary>
    Private Function MR_GetFontFilePath(ByRef acadDoc As Object, ByVal FontName As String)

        ' FontName shouldn't have a path and include the .shx extension e.g simplex.shx

        Dim strTempSupportPath As String
        Dim supportPaths() As String
        Dim strTempPath As String
        Dim fontFilePath As String
        Dim i As Integer

        fontFilePath = ""
        strTempSupportPath = acadDoc.Application.Preferences.Files.SupportPath

        If strTempSupportPath <> "" Then

            ' Seems that there are multiple paths for the font file.....loop through paths if any....the first path is for the
            ' main Romans.shx etc....other paths e.g. for symbols

            supportPaths = Split(strTempSupportPath, ";")

            For i = LBound(supportPaths) To UBound(supportPaths)

                strTempPath = supportPaths(i)
                ' Without the trailing backslash, folder "Fonts" and "romans.shx" would join as
                ' "Fontsromans.shx" and the file test would fail.
                If Not strTempPath.EndsWith("\") Then strTempPath = strTempPath + "\"

                If File.Exists(strTempPath & FontName) Then
                    fontFilePath = strTempPath
                    Exit For
                End If

            Next


        End If


        If fontFilePath <> "" Then fontFilePath = fontFilePath & FontName

        MR_GetFontFilePath = fontFilePath

    End Function

    ''' <summary>
    ''' The snapshot must be taken before BindDataControls so it holds the values from before any
    ''' edit.
    ''' </summary>
    Private Sub ACADInterfaceDlg_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Kept for Cancel, which copies it back over the bound options.
        OriginalAcadOptions = New AcadOptions
        AcadOptions.CopyTo(OriginalAcadOptions)
        BindDataControls()
    End Sub

    ''' <summary>
    ''' Each binding ties a box's Value to the named AcadOptions property, so edits land in the live
    ''' options object that Cancel later restores.
    ''' </summary>
    Private Sub BindDataControls()
        Me.txtScaleFactor.DataBindings.Add(New Binding("Value", Me.AcadOptions, "ScaleFactor"))
        Me.txtHorzGap.DataBindings.Add(New Binding("Value", Me.AcadOptions, "HorzGap"))
        Me.txtVertGap.DataBindings.Add(New Binding("Value", Me.AcadOptions, "VertGap"))
        Me.txtMaxHeight.DataBindings.Add(New Binding("Value", Me.AcadOptions, "MaxColumnHt"))
        Me.txtOffset.DataBindings.Add(New Binding("Value", Me.AcadOptions, "ExtraOffset"))

    End Sub

    ''' <summary>
    ''' Runs the export with the options as edited on the form; nothing is copied back to the
    ''' snapshot.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click

        ExportDrainageCrossSections(Me.CulvertProject, Me.AcadOptions)

    End Sub

    ''' <summary>
    ''' Overwrites the bound options with the Load-time copy, discarding every edit made in the
    ''' boxes.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click

        Me.OriginalAcadOptions.CopyTo(Me.AcadOptions)

    End Sub


    ''' <summary>
    ''' Draws every processed culvert's cross-section and then the drainage schedule in AutoCAD
    ''' (the running one, else a new one), on the options' layers. The sections stand in columns
    ''' from the point the user picks: each VertGap above the one before, and a new column
    ''' HorzGap right of the widest one once a column is MaxColumnHt high.
    ''' </summary>
    Private Sub ExportDrainageCrossSections(ByVal project As CulvertProjectClass, ByVal options As AcadOptions)
        Dim acadApp As Object = AcadUtils.GetAcadApplication()
        Dim acadDoc As Object = acadApp.ActiveDocument
        Dim picked As Object, ptMin As Object = Nothing, ptMax As Object = Nothing
        ' Layers are set up before the prompt, so they exist in the drawing even when the pick is
        ' cancelled.
        AcadUtils.SetupCulvertLayers(acadDoc, options)
        Try
            picked = acadDoc.Utility.GetPoint(, "Select the CROSS-SECTIONS insertion point: ")
        Catch ex As Runtime.InteropServices.COMException
            ' Cancelled, as ExportDrainageReport takes it.
            Exit Sub
        End Try
        ' GetPoint returns a three-element array of X, Y and Z, which seeds the running placement
        ' point.
        Dim pt As New Point3(picked(0), picked(1), picked(2))
        Dim columnRight As Double = pt.X
        ' Culverts are numbered from 1; one with no cross-section or no section lines is skipped
        ' and takes no space in the column.
        For n As Short = 1 To project.NoOfCulverts
            Dim xs As XSectionClass = project.FindXSection(n)
            If xs Is Nothing OrElse project(n).CulvertXSection.Lines.Count = 0 Then Continue For
            ' The model-space count before drawing marks the first new entity, so the loop below
            ' measures only what ExportXSectionData appended.
            Dim firstEntity As Integer = acadDoc.ModelSpace.Count
            ExportXSectionData(acadDoc, options, project(n), xs, pt)
            ' Starting top at pt.Y means a section that adds nothing leaves the next one just
            ' VertGap higher.
            Dim top As Double = pt.Y
            For i As Integer = firstEntity To acadDoc.ModelSpace.Count - 1
                acadDoc.ModelSpace.Item(i).GetBoundingBox(ptMin, ptMax)
                top = Max(top, ptMax(1))
                columnRight = Max(columnRight, ptMax(0))
            Next
            ' Example: picked Y 0, VertGap 10, MaxColumnHt 100. A section topping at 45 sets Y to
            ' 55; the next topping at 95 sets Y to 105. Since 105 is at least 100, the column
            ' restarts at the picked Y, HorzGap right of columnRight.
            pt.Y = top + options.VertGap
            ' columnRight is never reset, so each new column starts right of the widest extent of
            ' all sections drawn so far.
            If pt.Y - picked(1) >= options.MaxColumnHt Then pt = New Point3(columnRight + options.HorzGap, picked(1), picked(2))
        Next
        ' The report goes at the next free slot after the last section, which may be the start of
        ' a fresh column.
        ExportDrainageReport(acadDoc, options, pt)
        ' Shows AutoCAD only after drawing ends.
        acadApp.Visible = True
    End Sub

End Class

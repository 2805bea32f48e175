' Adds lines and single-line text to an AutoCAD document through late-bound COM calls, placing
' each entity in model space or paper space as the caller asks. MR_DrawLine sets the layer and
' picks one of two colour and lineweight pairs from a flag. MR_InsertText scales the height by the
' drawing's DIMSCALE, sets alignment from a short code, applies a style and a 0.8 width factor,
' and picks colour and lineweight from bands of the requested height. The document object must
' expose ModelSpace, PaperSpace and GetVariable; both methods release their entity reference once
' styling is done.
#Region "Imports"

Imports CulvertLibrary.clsCulvertDB
Imports CulvertLibrary.clsGeneralFunctions
Imports CulvertLibrary.clsDirectory
Imports AutoCAD


#End Region
Partial Public Class ACADInterfaceDlg
    Inherits System.Windows.Forms.Form

#Region "Drawing Routines"

    ''' <summary>MR_DrawLine - AutoCAD 2004 and onwards</summary>
    Private Sub MR_DrawLine(ByRef acadDoc As Object, ByVal insertPt1X As Double, ByVal insertPt1Y As Double, _
        ByVal insertPt2X As Double, ByVal insertPt2Y As Double, Optional ByVal isHeavyTableLine As Boolean = False, _
        Optional ByVal drawSpace As Object = AutoCAD.AcActiveSpace.acModelSpace, _
        Optional ByVal ColumnsLayer As String = " ")

        Dim acadEntity As Object

        ' AutoCAD takes points as three-element arrays of X, Y and Z, so every point is placed on
        ' Z = 0.
        Dim insertPt1() As Double = New Double(2) {}
        Dim insertPt2() As Double = New Double(2) {}

        insertPt1(0) = insertPt1X : insertPt1(1) = insertPt1Y : insertPt1(2) = 0
        insertPt2(0) = insertPt2X : insertPt2(1) = insertPt2Y : insertPt2(2) = 0

        ' Any drawSpace value other than model space, not only paper space, sends the line to
        ' PaperSpace.
        If drawSpace = AutoCAD.AcActiveSpace.acModelSpace Then
            acadEntity = acadDoc.ModelSpace.AddLine(insertPt1, insertPt2)
        Else
            acadEntity = acadDoc.PaperSpace.AddLine(insertPt1, insertPt2)
        End If

        'make updates visible
        acadEntity.Visible = True
        acadEntity.Layer = ColumnsLayer

        ' Heavy lines come out green at 0.50 mm, and all other lines white at 0.25 mm.
        If isHeavyTableLine = True Then
            acadEntity.Color = AutoCAD.AcColor.acGreen
            acadEntity.Lineweight = AutoCAD.ACAD_LWEIGHT.acLnWt050
        Else
            acadEntity.Color = AutoCAD.AcColor.acWhite
            acadEntity.Lineweight = AutoCAD.ACAD_LWEIGHT.acLnWt025
        End If
        acadEntity.Update()
        ' Clearing the variable drops this method's reference to the COM entity; the line itself
        ' stays in the drawing.
        acadEntity = Nothing

    End Sub

    ''' <summary>MR_InsertText - AutoCAD 2004 and onwards</summary>
    Private Sub MR_InsertText(ByRef acadDoc As Object, ByVal textString As String, ByVal insertPtX As Double, _
      ByVal insertPtY As Double, _
      ByVal height As Double, ByVal rotation As Double, _
      Optional ByVal drawSpace As Object = AutoCAD.AcActiveSpace.acModelSpace, Optional ByVal textAlignment As String = "L", _
      Optional ByVal styleName As String = "MR_ROMANS", _
      Optional ByVal rLayer As String = "0", Optional ByVal TTF_Name As String = "", Optional ByVal TTF_NameRequired As Boolean = False)

        Dim acadEntity As Object
        Dim insertPt() As Double = New Double(2) {}

        insertPt(0) = insertPtX : insertPt(1) = insertPtY : insertPt(2) = 0

        '****************************************************************************************************************
        Dim dimScale As Double
        ' A DIMSCALE of zero would give zero-height text, so it falls back to 1; with DIMSCALE 50
        ' and height 2.5, reqdTextHt becomes 125.
        dimScale = acadDoc.GetVariable("DIMSCALE")
        If dimScale = 0.0 Then
            dimScale = 1.0
        End If
        Dim reqdTextHt As Double
        reqdTextHt = height * dimScale

        '****************************************************************************************************************

        If TTF_NameRequired = True Then
            'add new text entity
            If drawSpace = AutoCAD.AcActiveSpace.acModelSpace Then
                ' In the TrueType branch the text is passed through MR_SetFontString with
                ' TTF_Name, and the raw height is used without DIMSCALE.
                acadEntity = acadDoc.ModelSpace.AddText(MR_SetFontString(TTF_Name, textString), insertPt, height)
            Else
                acadEntity = acadDoc.PaperSpace.AddText(MR_SetFontString(TTF_Name, textString), insertPt, height)
            End If
        Else
            'add new text entity
            If drawSpace = AutoCAD.AcActiveSpace.acModelSpace Then
                acadEntity = acadDoc.ModelSpace.AddText(textString, insertPt, reqdTextHt)
            Else
                acadEntity = acadDoc.PaperSpace.AddText(textString, insertPt, reqdTextHt)
            End If
        End If

        acadEntity.Layer = rLayer
        acadEntity.Rotation = rotation

        ' UCase makes the codes case-insensitive, so "tc" and "TC" match; any unlisted code, an
        ' empty one included, falls to left alignment.
        Select Case UCase(textAlignment)

            Case "L"

                acadEntity.Alignment = AutoCAD.AcAlignment.acAlignmentLeft          ' 0


            Case "C"

                acadEntity.Alignment = AutoCAD.AcAlignment.acAlignmentCenter        ' 1


            Case "R"

                acadEntity.Alignment = AutoCAD.AcAlignment.acAlignmentRight         ' 2


            Case "A"

                acadEntity.Alignment = AutoCAD.AcAlignment.acAlignmentAligned       ' 3


            Case "M"

                acadEntity.Alignment = AutoCAD.AcAlignment.acAlignmentMiddle        '4

            Case "F"

                acadEntity.Alignment = AutoCAD.AcAlignment.acAlignmentFit           '5


            Case "TC"

                acadEntity.Alignment = AutoCAD.AcAlignment.acAlignmentTopCenter     '7


            Case "TR"

                acadEntity.Alignment = AutoCAD.AcAlignment.acAlignmentTopRight      '8


            Case "TL"

                acadEntity.Alignment = AutoCAD.AcAlignment.acAlignmentTopLeft       '6


            Case "BC"

                acadEntity.Alignment = AutoCAD.AcAlignment.acAlignmentBottomCenter  '13


            Case "BR"

                acadEntity.Alignment = AutoCAD.AcAlignment.acAlignmentBottomRight   '14


            Case "BL"

                acadEntity.Alignment = AutoCAD.AcAlignment.acAlignmentBottomLeft    '12


            Case "MR"

                acadEntity.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleRight   '11


            Case "ML"

                acadEntity.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleLeft    '9


            Case "MC"

                acadEntity.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleCenter  '10


            Case Else

                acadEntity.Alignment = AutoCAD.AcAlignment.acAlignmentLeft  'default
        End Select

        acadEntity.styleName = styleName
        ' The width factor is 0.8 for all text, whatever the style sets.
        acadEntity.ScaleFactor = 0.8

        ' For any alignment except left, AutoCAD places text by TextAlignmentPoint, so both points
        ' are set to insertPt to anchor the text at the given coordinates; left text keeps the
        ' point given to AddText.
        If UCase(textAlignment) <> "L" Then
            acadEntity.insertionPoint = insertPt
            acadEntity.Update()
            acadEntity.TextAlignmentPoint = insertPt
        End If


        acadEntity.Update()

        ' The bands test the unscaled height argument, not reqdTextHt, so colour does not follow
        ' DIMSCALE. Height 2.5 fails "< 2.0" and matches "< 3.0", giving white at 0.25 mm; 17 and
        ' above takes the last band.
        Select Case height
            Case Is < 2.0
                acadEntity.Color = AutoCAD.AcColor.acCyan
                acadEntity.Lineweight = AutoCAD.ACAD_LWEIGHT.acLnWt018
            Case Is < 3.0
                acadEntity.Color = AutoCAD.AcColor.acWhite
                acadEntity.Lineweight = AutoCAD.ACAD_LWEIGHT.acLnWt025
            Case Is < 4.5
                acadEntity.Color = AutoCAD.AcColor.acYellow
                acadEntity.Lineweight = AutoCAD.ACAD_LWEIGHT.acLnWt035
            Case Is < 6.0
                acadEntity.Color = AutoCAD.AcColor.acGreen
                acadEntity.Lineweight = AutoCAD.ACAD_LWEIGHT.acLnWt050
            Case Is < 8.0
                acadEntity.Color = AutoCAD.AcColor.acBlue
                acadEntity.Lineweight = AutoCAD.ACAD_LWEIGHT.acLnWt070
            Case Is < 14.0
                acadEntity.Color = AutoCAD.AcColor.acMagenta
                acadEntity.Lineweight = AutoCAD.ACAD_LWEIGHT.acLnWt100
            Case Is < 17.0
                acadEntity.Color = 241
                acadEntity.Lineweight = AutoCAD.ACAD_LWEIGHT.acLnWt140
            Case Is >= 17.0
                acadEntity.Color = 170
                acadEntity.Lineweight = AutoCAD.ACAD_LWEIGHT.acLnWt200
            ' Every real height meets one of the two tests before this, so only a NaN height,
            ' which fails every comparison, reaches this yellow 0.35 mm default.
            Case Else
                acadEntity.Color = AutoCAD.AcColor.acYellow
                acadEntity.Lineweight = AutoCAD.ACAD_LWEIGHT.acLnWt035
        End Select

        acadEntity.Update()

        ' Only the reference is released here; the text entity remains in the drawing.
        acadEntity = Nothing

    End Sub

#End Region

End Class

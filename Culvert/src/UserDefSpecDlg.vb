''' <summary>
''' Lists the user-defined culverts of NonStdSpecData, adds, edits and deletes them through
''' UserDefSpecDimDlg, and opens and saves them as a specification file. The callers pass a copy
''' of their data and read NonStdSpecData and NonStdSpecFileName back on OK; the data object is
''' changed in place, never replaced.
''' </summary>
Public Class UserDefSpecDlg
    ''' <summary>
    ''' The file the culverts were last opened from or saved to. An empty string means there is no
    ''' file yet, so OK goes through Save As instead of saving in place.
    ''' </summary>
    Public NonStdSpecFileName As String
    Public NonStdSpecData As StdSpecDataClass
    ''' <summary>
    ''' This data is passed to each dimension dialog. On save, its wingwall data is copied over
    ''' NonStdSpecData's own wingwall data before anything is written.
    ''' </summary>
    Public StdSpecData As StdSpecDataClass
    ''' <summary>
    ''' True when the culverts differ from the file; OK then saves them.
    ''' </summary>
    Private m_bChanged As Boolean

    Private Sub UserDefSpecDlg_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' A caller may leave the name unset. Turning Nothing into an empty string gives the label
        ' and the Save As box a string to show.
        If NonStdSpecFileName Is Nothing Then NonStdSpecFileName = ""
        UpdateList()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch so that list index i always matches culvert number i + 1.
    ''' Edit and delete rely on that mapping.
    ''' </summary>
    Private Sub UpdateList()
        lblFileName.Text = NonStdSpecFileName
        lstCulverts.Items.Clear()
        ' Culverts are numbered from 1. When NoOfCulverts is 0, the loop does not run and the list
        ' stays empty.
        For i As Short = 1 To NonStdSpecData.NoOfCulverts
            lstCulverts.Items.Add(NonStdSpecData(i).LikeCulvertName & "   (" & NonStdSpecData(i).CulvertName & ")")
        Next
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        ' Mode 1 adds a culvert, so no existing culvert number is passed.
        EditCulvert(1, 0)
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click, lstCulverts.DoubleClick
        ' Converts the 0-based list index to the 1-based culvert number. With nothing selected the
        ' index is -1, and nothing happens.
        If lstCulverts.SelectedIndex >= 0 Then EditCulvert(0, CShort(lstCulverts.SelectedIndex + 1))
    End Sub

    ''' <summary>
    ''' Mode 1 adds (the dimension dialog appends the culvert itself, so a cancelled add is removed
    ''' here), mode 0 edits culvert no.
    ''' </summary>
    Private Sub EditCulvert(ByVal mode As Short, ByVal no As Short)
        ' The dialog gets the same NonStdSpecData object as this form, so any edits it makes land
        ' directly in the data listed here.
        Dim dlg As New UserDefSpecDimDlg
        dlg.Mode = mode
        dlg.CulvertNo = no
        dlg.StdSpecData = StdSpecData
        dlg.NonStdSpecData = NonStdSpecData
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            m_bChanged = True
        ElseIf mode = 1 Then
            ' The added culvert is taken to be the last one. Deleting NoOfCulverts therefore
            ' undoes the dialog's append.
            NonStdSpecData.DeleteCulvert(NonStdSpecData.NoOfCulverts)
        End If
        UpdateList()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        If lstCulverts.SelectedIndex < 0 Then Exit Sub
        ' The culvert is removed at once, with no confirmation. Index 0 in the list is culvert 1.
        NonStdSpecData.DeleteCulvert(CShort(lstCulverts.SelectedIndex + 1))
        m_bChanged = True
        UpdateList()
    End Sub

    Private Sub btnOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpen.Click
        Using dlg As New OpenFileDialog
            dlg.Filter = "Culvert specification (*.txt)|*.txt|All files (*.*)|*.*"
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ' The file name and flag are set only after the load returns. If the load throws, both
            ' keep their previous values.
            NonStdSpecData.LoadFromFile(dlg.FileName, False)
            NonStdSpecFileName = dlg.FileName
        End Using
        ' The data now matches the opened file, so nothing is pending to save.
        m_bChanged = False
        UpdateList()
    End Sub

    Private Sub btnSaveAs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveAs.Click
        Using dlg As New SaveFileDialog
            dlg.Filter = "Culvert specification (*.txt)|*.txt|All files (*.*)|*.*"
            ' The box opens on the current file, or blank when there is none.
            dlg.FileName = NonStdSpecFileName
            If dlg.ShowDialog(Me) = DialogResult.OK Then SaveFile(dlg.FileName)
        End Using
    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        If m_bChanged Then
            ' SaveFile clears m_bChanged only when it actually writes. That is why the check below
            ' can tell when Save As was cancelled.
            If NonStdSpecFileName = "" Then btnSaveAs.PerformClick() Else SaveFile(NonStdSpecFileName)
            ' A cancelled Save As keeps the dialog open.
            If m_bChanged Then Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the culvert sections StdSpecDataClass.LoadFromFile reads, each line with the
    ''' loader's fields in its order (mm, except the wing slope, fabric, layer count and S/L) and
    ''' the [label] that becomes LikeCulvertType.
    ''' </summary>
    Friend Sub SaveFile(ByVal fileName As String)
        Dim sb As New System.Text.StringBuilder
        ' All four sections are always written in this order, each between START and END markers,
        ' even when empty. CulvertType must equal one of these names exactly. A culvert with any
        ' other type, such as one stored in square brackets, is written to no section.
        For Each t As String In {"RCP", "RCBC", "RCP_PRECAST", "RCBC_PRECAST"}
            sb.AppendLine("{START_CulvertType_" & t & "}")
            For i As Short = 1 To NonStdSpecData.NoOfCulverts
                Dim c As CulvertDimClass = NonStdSpecData(i)
                If c.CulvertType <> t Then Continue For
                ' A CulvertSize of 1 writes "L". Any other value writes "S".
                Dim s As String = c.CulvertID & " " & IIf(c.CulvertSize = 1, "L", "S")
                With c
                    Select Case t
                        Case "RCP"
                            ' The literal zeros fill fields that this writer leaves empty. Each is
                            ' written as the conversion of 0 m.
                            s &= " " & Mm(.ExtWd, .IntHt, .DeckThick, .LegThick, .HeadHt, .HeadWd, .gap, .ADim, .FDim, .FootWd, .FootDth, .FootOH, .MinApronLen, .WingWd) &
                                " " & .WingSlope & " " & Mm(.Wing1DthBelowGrd, .Wing2DthBelowGrd, .Wing3DthBelowGrd, 0, 0, 0, 0, .HaunchWd, .HaunchDth, .BedThick)
                        Case "RCBC"
                            s &= " " & Mm(.ExtWd, .IntHt, .DeckThick, .LegThick, .HeadHt, .HeadWd, .gap, .SlabWd, .SlabThick, .SlabOH, .BaseThick, .BaseThickAg) &
                                " " & .BaseFabric & " " & .NoOfBaseReoLayers & " " & Mm(.BaseOH, .MinApronLen, .WingWd) & " " & .WingSlope & " " &
                                Mm(.Wing1DthBelowGrd, .Wing2DthBelowGrd, .Wing3DthBelowGrd, .QDim, .X1Dim, .X2Dim, .X3Dim, .ReoCover, .NibWd, .NibDth, .NibReoGap, .RecessOh, .RecessDth, 0, .BaseSecCen, .BaseReoCov, .NibReoWd)
                        Case "RCP_PRECAST"
                            ' Precast lines have no S/L field.
                            s = .CulvertID & " " & Mm(.ExtWd, .IntHt, .DeckThick, .gap,
                                .Bdim_RCP_PRECAST(0), .Bdim_RCP_PRECAST(1), .Bdim_RCP_PRECAST(2), .Cdim_RCP_PRECAST(0), .Cdim_RCP_PRECAST(1), .Cdim_RCP_PRECAST(2),
                                .Ddim_RCP_PRECAST(0), .Ddim_RCP_PRECAST(1), .Ddim_RCP_PRECAST(2), .Edim_RCP_PRECAST(0), .Edim_RCP_PRECAST(1), .Edim_RCP_PRECAST(2),
                                .Fdim_RCP_PRECAST(0), .Fdim_RCP_PRECAST(1), .Fdim_RCP_PRECAST(2), .Gdim_RCP_PRECAST(0), .Gdim_RCP_PRECAST(1), .Gdim_RCP_PRECAST(2),
                                .Hdim_RCP_PRECAST(0), .Hdim_RCP_PRECAST(1), .Hdim_RCP_PRECAST(2), .T1_dim_RCP_PRECAST, .T2_dim_RCP_PRECAST, .T3_dim_RCP_PRECAST,
                                .T4_dim_RCP_PRECAST, .T5_dim_RCP_PRECAST, .T6_dim_RCP_PRECAST, .HaunchWd, .HaunchDth, .BedThick)
                        Case "RCBC_PRECAST"
                            s = .CulvertID & " " & Mm(.ExtWd, .IntHt, .DeckThick, .LegThick, .gap, .BDim_RCBC_PRECAST, .CDim_RCBC_PRECAST, .EDim_RCBC_PRECAST,
                                .FDim_RCBC_PRECAST, .GDim_RCBC_PRECAST, .HDim_RCBC_PRECAST, .KDim_RCBC_PRECAST, .T1_dim_RCBC_PRECAST, .T2_dim_RCBC_PRECAST,
                                .T3_dim_RCBC_PRECAST, .T4_dim_RCBC_PRECAST, .T5_dim_RCBC_PRECAST, .T6_dim_RCBC_PRECAST, .BaseThick_Precast, .BaseThick, .BaseThickAg) &
                                " " & .BaseFabric & " " & Mm(.BaseSecCen, .BaseReoCov, .BaseOH, .NibWd, .NibDth, .NibReoGap, .NibReoWd, .RecessOh, .RecessDth)
                    End Select
                    ' SaveChanges always wraps the label in brackets. A culvert whose
                    ' LikeCulvertType does not start with "[" is written without a label.
                    If Strings.Left(.LikeCulvertType, 1) = "[" Then s &= " " & .LikeCulvertType
                End With
                sb.AppendLine(s)
            Next
            sb.AppendLine("{END_CulvertType_" & t & "}")
        Next
        ' Culverts with wings need the wingwall data: the standard specification's, in its sections.
        StdSpecData.WingwallData.CopyDataTo(NonStdSpecData.WingwallData)
        With NonStdSpecData.WingwallData
            sb.AppendLine("{START_WINGWALL_DATA}")
            sb.AppendLine("WEEPHOLE_CENTRE = " & Mm(.WeepCen) & vbCrLf & "WEEPHOLE_COVER = " & Mm(.WeepCov))
            ' Subsections inside the wingwall block are marked with parentheses, while top-level
            ' sections use braces.
            sb.AppendLine("FABRICMAIN = " & .FabricMain & vbCrLf & "FABRICEXTRA = " & .FabricExtra & vbCrLf & "(START_WINGANGLES)")
            For i As Short = 1 To .nWingAngleSets
                ' Skew angles are written as stored. The wing angles are held in radians and
                ' written in degrees.
                sb.AppendLine(.MinSkewAng(i) & " " & .MaxSkewAng(i) & " " & RadiansToDegrees(.W1Ang(i)) & " " & RadiansToDegrees(.W2Ang(i)))
            Next
            sb.AppendLine("(END_WINGANGLES)")
            ' Wing types 1 to 4 are always written, each in its own subsection.
            For w As Short = 1 To 4
                With .Wingwall(w)
                    sb.AppendLine("(START_WINGTYPE_" & w & ")" & vbCrLf & "FRONT_HEIGHT = " & Mm(.FrHt) & vbCrLf & "FRONT_WIDTH = " & Mm(.FrWd))
                    sb.AppendLine("CUTOFFWALL_DEPTH = " & Mm(.CODth) & vbCrLf & "CUTOFFWALL_WIDTH = " & Mm(.COWd) & vbCrLf & "Y12_LENGTH = " & Mm(.Y12Len))
                    sb.AppendLine("Y12_CENTRE = " & Mm(.Y12Cen) & vbCrLf & "Y12_MASS = " & .Y12Mass)
                    sb.AppendLine("MESH_COVER_NORMAL = " & Mm(.MeshCov) & vbCrLf & "MESH_COVER_AGGRESSIVE = " & Mm(.MeshCovAg))
                    ' Each reinforcement set writes one REODATA line. A wing type with nReoSets =
                    ' 0 writes none.
                    For i As Short = 1 To .nReoSets
                        sb.AppendLine("REODATA = " & Mm(.MinHwHt(i), .MaxHwHt(i)) & " " & .SLFac(i) & " " & Mm(.TDim(i), .TDimAg(i)) & " " & .Mesh(i) & " " &
                            .D1BarDia(i) & " " & Mm(.D1BarA(i), .D1BarB(i), .D1BarC(i)) & " " & .D1BarMass(i) & " " &
                            .D2BarDia(i) & " " & Mm(.D2BarE(i), .D2BarB(i), .D2BarC(i)) & " " & .D2BarMass(i))
                    Next
                    sb.AppendLine("(END_WINGTYPE_" & w & ")")
                End With
            Next
            sb.AppendLine("{END_WINGWALL_DATA}")
        End With
        ' An existing file is overwritten. If the write throws, the name, the flag and the list
        ' are left as they were.
        IO.File.WriteAllText(fileName, sb.ToString())
        NonStdSpecFileName = fileName
        m_bChanged = False
        UpdateList()
    End Sub

    ''' <summary>
    ''' Converts each value with m_to_mm and joins the results with single spaces. Every value gets
    ''' a leading space, and Mid(s, 2) drops only the first one, so two values give "a b". With no
    ''' arguments the result is an empty string.
    ''' </summary>
    Private Shared Function Mm(ByVal ParamArray metres() As Double) As String
        Dim s As String = ""
        For Each v As Double In metres
            s = s & " " & m_to_mm(v)
        Next
        Return Mid(s, 2)
    End Function
End Class

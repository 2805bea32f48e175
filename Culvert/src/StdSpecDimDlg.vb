' Shows a read-only dimension sheet for one culvert, in two forms: a set of text boxes and a grid
' of labelled rows. The caller assigns CulvertDimensions before the form loads. On load,
' InitParameters fills txtData by looking up designer controls named "_txtData_<n>" through
' FindControl and sets each one it finds to "N/A". LoadData then writes the formatted values into
' those boxes and shows the box or pipe frame that matches CulvertType. LoaddataGrid rebuilds the
' grid with rows picked by culvert type and size, multiplying stored values by 1000 to give the
' millimetres named in the clipboard header. Right-clicking the grid opens a context menu whose
' copy item puts the form title and every grid row on the clipboard as tab-separated text.
Option Strict Off
Option Explicit On
Public Class StdSpecDimDlg

    ''' <summary>
    ''' Upper bound 31 gives indexes 0 to 31, the same range as the enmTXT values, so an enum value
    ''' can be used directly as an index. A slot stays Nothing when the form has no control with the
    ''' matching name, and SetTextValue skips such slots.
    ''' </summary>
    Private txtData(31) As TextBox
    ''' <summary>
    ''' Set only through the CulvertDimensions property and read once in the Load handler, so it
    ''' must be assigned before the form is shown.
    ''' </summary>
    Private m_CulvertDim As CulvertDimClass
    ''' <summary>
    ''' LoaddataGrid replaces this with a fresh empty table on each call, but it fills the grid row
    ''' by row rather than binding it to this table.
    ''' </summary>
    Private dataTableCulvDim As System.Data.DataTable

    ''' <summary>
    ''' Each value is both an index into txtData and the numeric suffix of the control name
    ''' "_txtData_&lt;n&gt;" that InitParameters looks up. For example, SlabThick = 12 refers to the
    ''' control "_txtData_12". MAX_NUM shares the value 31 with PCastHeadWallWd and marks the
    ''' array's upper bound. LoadData never writes DthBelowGrd or the four PCast members, so those
    ''' boxes keep the "N/A" set by InitParameters.
    ''' </summary>
    Private Enum enmTXT
        ExtWd = 1
        IntHt = 2
        DeckThick = 3
        LegThick = 4
        HeadHt = 5
        HeadWd = 6
        Gap = 7
        WingWd = 8
        WingSlope = 9
        DthBelowGrd = 10
        SlabWd = 11
        SlabThick = 12
        SlabOH = 13
        BaseThick = 14
        BaseThickAg = 15
        BaseOH = 16
        ReoCover = 17
        QDim = 18
        X1Dim = 19
        X2Dim = 20
        X3Dim = 21
        FootWd = 22
        FootDth = 23
        FootOH = 24
        ADim = 25
        FDim = 26
        ApronLen = 27
        PCastEndWallHt = 28
        PCastEndWallWd = 29
        PCastHeadWallHt = 30
        PCastHeadWallWd = 31
        MAX_NUM = 31
    End Enum

    ''' <summary>
    ''' Runs the setup in a fixed order. First the layout, then InitParameters, which must run
    ''' before LoadData because SetTextValue writes through the txtData slots it fills, and last the
    ''' data loads.
    ''' </summary>
    Private Sub StdSpecDimDlg_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' The form is given a fixed client-independent size on every load, overriding whatever
        ' size the designer set.
        Me.Width = 540
        Me.Height = 428

        ' Puts the pipe frame 10 pixels to the right of the general frame and stacks the box frame
        ' at the same spot, so the two share one place on screen. Both start hidden, and LoadData
        ' shows at most one of them.
        fraPipe.Left = fraGeneral.Right + 10
        fraBox.Left = fraPipe.Left
        fraBox.Visible = False
        fraPipe.Visible = False

        InitParameters()

        ' With no culvert assigned, the title is left unchanged, the boxes all read "N/A" and
        ' neither LoadData nor LoaddataGrid runs.
        If Not m_CulvertDim Is Nothing Then
            ' This title also becomes the first line of the text copied to the clipboard.
            Me.Text = "Culvert Dimensions for  " & m_CulvertDim.CulvertName
            LoadData(m_CulvertDim)
            LoaddataGrid(m_CulvertDim)
        End If

    End Sub
    ''' <summary>
    ''' Walks every index from 0 to 31 and resolves the matching control. For example, i = 3 builds
    ''' "_txtData_3", which is the DeckThick box. Every box found starts as "N/A", so any field
    ''' LoadData skips, whether it is negative, belongs to another culvert type, or is never loaded,
    ''' shows that text.
    ''' </summary>
    Private Sub InitParameters()
        Dim i As Integer
        For i = 0 To txtData.Length - 1
            Dim strControlText As String
            strControlText = "_txtData_" & CStr(i)

            ' FindControl returns Nothing when the form has no such member, leaving a gap in the
            ' array that later writes step over.
            txtData(i) = FindControl(strControlText)
            If Not txtData(i) Is Nothing Then
                txtData(i).Text = "N/A"
            End If

        Next i

    End Sub
    ''' <summary>
    ''' Fills the nine fields shared by every culvert type first, then the fields specific to the
    ''' type. A CulvertType that matches no Case, such as "RCP_PRECAST" or "RCBC_PRECAST", leaves
    ''' both frames hidden and fills only the shared boxes.
    ''' </summary>
    Private Sub LoadData(ByRef SelCulvertDim As CulvertDimClass)
        With SelCulvertDim
            SetTextValue(enmTXT.ExtWd, .ExtWd)
            SetTextValue(enmTXT.IntHt, .IntHt)
            SetTextValue(enmTXT.DeckThick, .DeckThick)
            SetTextValue(enmTXT.LegThick, .LegThick)
            SetTextValue(enmTXT.HeadHt, .HeadHt)
            SetTextValue(enmTXT.HeadWd, .HeadWd)
            SetTextValue(enmTXT.Gap, .gap)
            SetTextValue(enmTXT.WingWd, .WingWd)
            SetTextValue(enmTXT.WingSlope, .WingSlope)

            ' The type string decides which frame is visible. The box and pipe frames occupy the
            ' same position, so only one is turned on.
            Select Case .CulvertType
                Case "RCBC"
                    fraBox.Visible = True
                    fraPipe.Visible = False
                    SetTextValue(enmTXT.SlabWd, .SlabWd)
                    SetTextValue(enmTXT.SlabThick, .SlabThick)
                    SetTextValue(enmTXT.SlabOH, .SlabOH)
                    SetTextValue(enmTXT.BaseThick, .BaseThick)
                    SetTextValue(enmTXT.BaseThickAg, .BaseThickAg)
                    SetTextValue(enmTXT.BaseOH, .BaseOH)
                    SetTextValue(enmTXT.ReoCover, .ReoCover)
                    SetTextValue(enmTXT.QDim, .QDim)
                    SetTextValue(enmTXT.X1Dim, .X1Dim)
                    SetTextValue(enmTXT.X2Dim, .X2Dim)
                    SetTextValue(enmTXT.X3Dim, .X3Dim)

                ' Both pipe kinds share the pipe frame and the same six footing and apron boxes.
                Case "RCP", "CSPl.P"
                    fraBox.Visible = False
                    fraPipe.Visible = True
                    SetTextValue(enmTXT.FootWd, .FootWd)
                    SetTextValue(enmTXT.FootDth, .FootDth)
                    SetTextValue(enmTXT.FootOH, .FootOH)
                    SetTextValue(enmTXT.ADim, .ADim)
                    SetTextValue(enmTXT.FDim, .FDim)
                    ' The ApronLen box is filled from the MinApronLen member.
                    SetTextValue(enmTXT.ApronLen, .MinApronLen)
            End Select
        End With

    End Sub
    ''' <summary>
    ''' Writes X into the box at index i only when X is zero or positive and the box exists. A
    ''' negative value leaves the box as it was, normally "N/A". X = 1.2 becomes "1.200", X = 0
    ''' becomes "0.000", and X = -1 changes nothing. The enum argument converts to Short because
    ''' Option Strict is Off.
    ''' </summary>
    Private Sub SetTextValue(ByRef i As Short, ByRef X As Double)
        If X >= 0 And (Not txtData(i) Is Nothing) Then
            txtData(i).Text = Format(X, "0.000")
        End If
    End Sub
    ''' <summary>
    ''' Matches by name ignoring case, so "_TXTDATA_5" finds the same member as "_txtData_5". Only
    ''' properties are searched, not fields. A property whose value is not a Control also gives
    ''' Nothing.
    ''' </summary>
    Protected Overridable Function FindControl(ByVal Name As String) _
    As Control
        ' We use reflection to search for the property with the specified
        ' Name and return null if not found.

        Dim pi As Reflection.PropertyInfo = _
            Me.GetType.GetProperty(Name, _
                                   Reflection.BindingFlags.Public Or _
                                   Reflection.BindingFlags.NonPublic Or _
                                   Reflection.BindingFlags.Instance Or _
                                   Reflection.BindingFlags.IgnoreCase)

        ' So, is there a property with the correct Name?
        If Not pi Is Nothing Then
            ' Yes. Get the control it references
            Dim val As Object = pi.GetValue(Me, Nothing)

            ' If the property actually returned a Control then we've
            ' found the correct control and return it.
            If TypeOf val Is Control Then Return val
        End If
        ' The control was not found.
        Return Nothing

    End Function

    ''' <summary>
    ''' Only stores the reference. The display is built in the Load handler, so assigning a new
    ''' value after the form has loaded does not refresh the boxes or the grid.
    ''' </summary>
    Public WriteOnly Property CulvertDimensions() As CulvertDimClass
        Set(ByVal Value As CulvertDimClass)
            m_CulvertDim = Value
        End Set
    End Property

    ''' <summary>
    ''' The form only displays data, so OK just closes it without saving anything.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds the grid, with column 0 holding a label and column 1 the stored value times 1000.
    ''' The five If blocks test CulvertType against distinct strings, so at most one adds rows, and
    ''' any other type leaves the grid empty. Several rows depend on IntHt compared with 0.7 using
    ''' strict &lt; and &gt;, so IntHt exactly 0.7 gets neither the small-culvert rows nor the
    ''' large-culvert rows.
    ''' </summary>
    Private Sub LoaddataGrid(ByRef SelCulvertDim As CulvertDimClass)

        Dim rowIndex As Integer
        Dim row As DataGridViewRow

        ' A new empty table is created on every call, separate from the rows added to the grid
        ' below.
        dataTableCulvDim = New System.Data.DataTable()
        ' The grid is cleared before the Nothing check, so a missing culvert leaves an empty grid
        ' rather than rows from an earlier call.
        DataGridView1.Rows.Clear()

        If SelCulvertDim Is Nothing Then Exit Sub

        With SelCulvertDim
            ' Row order for a cast reinforced pipe is: diameter, thickness, headwall size and gap,
            ' then footing, apron or wingwall rows depending on IntHt, and bedding last.
            If .CulvertType = "RCP" Then
                ' Rows.Add returns the index of the new row, and that index is used to fetch the
                ' row so its two cells can be set. Every row below follows this same pattern.
                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Interal diameter"
                ' A stored IntHt of 0.45 shows as 450.
                row.Cells(1).Value = (.IntHt * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Pipe thickness"
                row.Cells(1).Value = (.LegThick * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Headwall height"
                row.Cells(1).Value = (.HeadHt * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Headwall width"
                row.Cells(1).Value = (.HeadWd * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Gap between cells"
                row.Cells(1).Value = (.gap * 1000.0#)

                ' Only pipes with IntHt below 0.7 show the A and F dimensions and footing width.
                ' For example, IntHt 0.6 adds these three rows, while 0.9 skips them.
                If .IntHt < 0.7 Then
                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Centre of pipe to end of headwall  - A dimension"
                    row.Cells(1).Value = (.ADim * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Centre of pipe to end of headwall  - F dimension"
                    row.Cells(1).Value = (.FDim * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Footing width"
                    row.Cells(1).Value = (.FootWd * 1000.0#)
                End If

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Footing depth"
                row.Cells(1).Value = (.FootDth * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Footing overhang"
                row.Cells(1).Value = (.FootOH * 1000.0#)

                ' The apron length row follows the same below-0.7 rule as the A, F and footing
                ' width rows above.
                If .IntHt < 0.7 Then
                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Apron length"
                    row.Cells(1).Value = (.MinApronLen * 1000.0#)
                End If

                ' Wingwall width appears only for IntHt above 0.7, so no IntHt value shows both
                ' apron length and wingwall width.
                If .IntHt > 0.7 Then
                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Wingwall width"
                    row.Cells(1).Value = (.WingWd * 1000.0#)
                End If

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Bedding thickness"
                row.Cells(1).Value = (.BedThick * 1000.0#)

            End If  '----RCP

            ' The precast pipe dimension arrays are indexed 0, 1 and 2 for 1, 2 and 3 cells. Rows
            ' are grouped by letter (B, C, D, E, F, G, H), each group giving the 1-cell value and
            ' then, when IntHt is below 2.2, the 2-cell and 3-cell values.
            If .CulvertType = "RCP_PRECAST" Then
                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Interal diameter"
                row.Cells(1).Value = (.IntHt * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Pipe thickness"
                row.Cells(1).Value = (.LegThick * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Gap between cells"
                row.Cells(1).Value = (.gap * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Overall width of precast end - 1 cell - B1"
                row.Cells(1).Value = (.BDim_RCP_PRECAST(0) * 1000.0#)

                ' At IntHt of 2.2 or more, only the 1-cell value of each letter is listed. For
                ' example, IntHt 2.4 lists B1, C1, D1, E1, F1, G1 and H1 and none of the 2-cell or
                ' 3-cell rows.
                If .IntHt < 2.2 Then
                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Overall width of precast end - 2 cells - B2"
                    row.Cells(1).Value = (.BDim_RCP_PRECAST(1) * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Overall width of precast end - 3 cells - B3"
                    row.Cells(1).Value = (.BDim_RCP_PRECAST(2) * 1000.0#)
                End If

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Overall depth of precast end - 1 cell - C1"
                row.Cells(1).Value = (.CDim_RCP_PRECAST(0) * 1000.0#)

                If .IntHt < 2.2 Then
                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Overall depth of precast end - 2 cells - C2"
                    row.Cells(1).Value = (.CDim_RCP_PRECAST(1) * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Overall depth of precast end - 3 cells - C3"
                    row.Cells(1).Value = (.CDim_RCP_PRECAST(2) * 1000.0#)
                End If

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Internal width of headwall between wingwalls - 1 cell - D1"
                row.Cells(1).Value = (.DDim_RCP_PRECAST(0) * 1000.0#)

                If .IntHt < 2.2 Then
                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Internal width of headwall between wingwalls - 2 cells - D2"
                    row.Cells(1).Value = (.DDim_RCP_PRECAST(1) * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Internal width of headwall between wingwalls - 3 cells - D3"
                    row.Cells(1).Value = (.DDim_RCP_PRECAST(2) * 1000.0#)
                End If

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Overall height of precast end - 1 cell - E1"
                row.Cells(1).Value = (.EDim_RCP_PRECAST(0) * 1000.0#)

                If .IntHt < 2.2 Then
                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Overall height of precast end - 2 cells - E2"
                    row.Cells(1).Value = (.EDim_RCP_PRECAST(1) * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Overall height of precast end - 3 cells - E3"
                    row.Cells(1).Value = (.EDim_RCP_PRECAST(2) * 1000.0#)
                End If

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Thickness of headwall and wingwalls - 1 cell - F1"
                row.Cells(1).Value = (.FDim_RCP_PRECAST(0) * 1000.0#)

                If .IntHt < 2.2 Then
                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Thickness of headwall and wingwalls - 2 cells - F2"
                    row.Cells(1).Value = (.FDim_RCP_PRECAST(1) * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Thickness of headwall and wingwalls - 3 cells - F3"
                    row.Cells(1).Value = (.FDim_RCP_PRECAST(2) * 1000.0#)
                End If

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "External height of wingwall at small end - 1 cell - G1"
                row.Cells(1).Value = (.GDim_RCP_PRECAST(0) * 1000.0#)

                If .IntHt < 2.2 Then
                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "External height of wingwall at small end - 2 cells - G2"
                    row.Cells(1).Value = (.GDim_RCP_PRECAST(1) * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "External height of wingwall at small end - 3 cells - G3"
                    row.Cells(1).Value = (.GDim_RCP_PRECAST(2) * 1000.0#)
                End If

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Apron thickness - 1 cell - H1"
                row.Cells(1).Value = (.HDim_RCP_PRECAST(0) * 1000.0#)

                If .IntHt < 2.2 Then
                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Apron thickness - 2 cells - H2"
                    row.Cells(1).Value = (.HDim_RCP_PRECAST(1) * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Apron thickness - 3 cells - H3"
                    row.Cells(1).Value = (.HDim_RCP_PRECAST(2) * 1000.0#)
                End If

                ' T1 to T6 are single values with no per-cell array, so they are always listed for
                ' this type whatever IntHt is.
                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Headwall extension for precast end - T1 dimension"
                row.Cells(1).Value = (.T1_dim_RCP_PRECAST * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Cutoff wall for precast end - T2"
                row.Cells(1).Value = (.T2_dim_RCP_PRECAST * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Headwall extension for precast end - T3 dimension"
                row.Cells(1).Value = (.T3_dim_RCP_PRECAST * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Headwall extension for precast end - T4 dimension"
                row.Cells(1).Value = (.T4_dim_RCP_PRECAST * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Headwall extension for precast end - T5 dimension"
                row.Cells(1).Value = (.T5_dim_RCP_PRECAST * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Cutoff wall for precast end - T6 dimension"
                row.Cells(1).Value = (.T6_dim_RCP_PRECAST * 1000.0#)

                ' Precast pipes repeat the bedding row of cast pipes, closing the list with the
                ' same label.
                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Bedding thickness"
                row.Cells(1).Value = (.BedThick * 1000.0#)

            End If '-------RCP_PRECAST

            ' Row order for cast boxes is: overall size, wall thicknesses and gap, then optional
            ' slab link rows, the four base rows, then IntHt-dependent skew, nib and recess, apron
            ' or wingwall rows.
            If .CulvertType = "RCBC" Then
                With SelCulvertDim
                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Total width"
                    row.Cells(1).Value = (.ExtWd * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Interal height"
                    row.Cells(1).Value = (.IntHt * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Crown thickness"
                    row.Cells(1).Value = (.DeckThick * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Leg thickness"
                    row.Cells(1).Value = (.LegThick * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Headwall height"
                    row.Cells(1).Value = (.HeadHt * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Headwall width"
                    row.Cells(1).Value = (.HeadWd * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Gap between cells"
                    row.Cells(1).Value = (.gap * 1000.0#)

                    ' Slab link rows need ExtWd strictly above 1.5. For example, ExtWd 1.8 adds
                    ' three rows, while 1.5 or less adds none.
                    If .ExtWd > 1.5 Then
                        rowIndex = DataGridView1.Rows.Add
                        row = DataGridView1.Rows.Item(rowIndex)
                        row.Cells(0).Value = "Slab link width"
                        row.Cells(1).Value = (.SlabWd * 1000.0#)

                        rowIndex = DataGridView1.Rows.Add
                        row = DataGridView1.Rows.Item(rowIndex)
                        row.Cells(0).Value = "Slab link thickness"
                        row.Cells(1).Value = (.SlabThick * 1000.0#)

                        rowIndex = DataGridView1.Rows.Add
                        row = DataGridView1.Rows.Item(rowIndex)
                        row.Cells(0).Value = "Slab link overhang"
                        row.Cells(1).Value = (.SlabOH * 1000.0#)
                    End If

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Base thickness"
                    row.Cells(1).Value = (.BaseThick * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Base thickness - Aggressive environment"
                    row.Cells(1).Value = (.BaseThickAg * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Base overhang"
                    row.Cells(1).Value = (.BaseOH * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Base sec reinforcing centres"
                    row.Cells(1).Value = (.BaseSecCen * 1000.0#)

                    ' For boxes with IntHt below 0.7, the four rows come from QDim and X1Dim to
                    ' X3Dim and are labelled by skew range: 0-10, 11-20, 21-30 and 31-45.
                    If .IntHt < 0.7 Then
                        rowIndex = DataGridView1.Rows.Add
                        row = DataGridView1.Rows.Item(rowIndex)
                        row.Cells(0).Value = "Inside leg to edge of headwall (skew 0-10)"
                        row.Cells(1).Value = (.QDim * 1000.0#)

                        rowIndex = DataGridView1.Rows.Add
                        row = DataGridView1.Rows.Item(rowIndex)
                        row.Cells(0).Value = "Inside leg to edge of headwall (skew 11-20)"
                        row.Cells(1).Value = (.X1Dim * 1000.0#)

                        rowIndex = DataGridView1.Rows.Add
                        row = DataGridView1.Rows.Item(rowIndex)
                        row.Cells(0).Value = "Inside leg to edge of headwall (skew 21-30)"
                        row.Cells(1).Value = (.X2Dim * 1000.0#)

                        rowIndex = DataGridView1.Rows.Add
                        row = DataGridView1.Rows.Item(rowIndex)
                        row.Cells(0).Value = "Inside leg to edge of headwall (skew 31-45)"
                        row.Cells(1).Value = (.X3Dim * 1000.0#)

                    End If

                    ' Nib and recess rows appear only above 0.7, the opposite side of the
                    ' threshold from the skew rows, so a box shows one group or the other. At
                    ' exactly 0.7 it shows neither.
                    If .IntHt > 0.7 Then
                        rowIndex = DataGridView1.Rows.Add
                        row = DataGridView1.Rows.Item(rowIndex)
                        row.Cells(0).Value = "Nib width"
                        row.Cells(1).Value = (.NibWd * 1000.0#)

                        rowIndex = DataGridView1.Rows.Add
                        row = DataGridView1.Rows.Item(rowIndex)
                        row.Cells(0).Value = "Nib depth"
                        row.Cells(1).Value = (.NibDth * 1000.0#)

                        rowIndex = DataGridView1.Rows.Add
                        row = DataGridView1.Rows.Item(rowIndex)
                        row.Cells(0).Value = "Nib reinforcing gap"
                        row.Cells(1).Value = (.NibReoGap * 1000.0#)

                        rowIndex = DataGridView1.Rows.Add
                        row = DataGridView1.Rows.Item(rowIndex)
                        row.Cells(0).Value = "Recess overhang"
                        row.Cells(1).Value = (.RecessOh * 1000.0#)

                        rowIndex = DataGridView1.Rows.Add
                        row = DataGridView1.Rows.Item(rowIndex)
                        row.Cells(0).Value = "Recess depth"
                        row.Cells(1).Value = (.RecessDth * 1000.0#)

                    End If

                    ' Apron length and wingwall width split on the same 0.7 threshold as in the
                    ' pipe blocks.
                    If .IntHt < 0.7 Then
                        rowIndex = DataGridView1.Rows.Add
                        row = DataGridView1.Rows.Item(rowIndex)
                        row.Cells(0).Value = "Apron length"
                        row.Cells(1).Value = (.MinApronLen * 1000.0#)
                    End If

                    If .IntHt > 0.7 Then
                        rowIndex = DataGridView1.Rows.Add
                        row = DataGridView1.Rows.Item(rowIndex)
                        row.Cells(0).Value = "Wingwall width"
                        row.Cells(1).Value = (.WingWd * 1000.0#)
                    End If
                End With
            End If  '---------RCBC

            ' Precast boxes use single B to K values rather than per-cell arrays. They have no
            ' below-0.7 rows, but they do add nib and recess rows above 0.7.
            If .CulvertType = "RCBC_PRECAST" Then
                With SelCulvertDim
                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Total width"
                    row.Cells(1).Value = (.ExtWd * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Interal height"
                    row.Cells(1).Value = (.IntHt * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Crown thickness"
                    row.Cells(1).Value = (.DeckThick * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Leg thickness"
                    row.Cells(1).Value = (.LegThick * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Gap between cells"
                    row.Cells(1).Value = (.gap * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Overall width of precast end - B"
                    row.Cells(1).Value = (.BDim_RCBC_PRECAST * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Overall depth of precast end - C"
                    row.Cells(1).Value = (.CDim_RCBC_PRECAST * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Overall height of precast end - E"
                    row.Cells(1).Value = (.EDim_RCBC_PRECAST * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Thickness of headwall and wingwalls - F"
                    row.Cells(1).Value = (.FDim_RCBC_PRECAST * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "External height of wingwall at small end - G"
                    row.Cells(1).Value = (.GDim_RCBC_PRECAST * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Thickness of apron - H"
                    row.Cells(1).Value = (.HDim_RCBC_PRECAST * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Distance between end of box and wingwall for multi-cells - K"
                    row.Cells(1).Value = (.KDim_RCBC_PRECAST * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Headwall extension for precast end - T1 dimension"
                    row.Cells(1).Value = (.T1_dim_RCBC_PRECAST * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Cutoff wall for precast end - T2 dimension"
                    row.Cells(1).Value = (.T2_dim_RCBC_PRECAST * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Headwall extension for precast end - T3 dimension"
                    row.Cells(1).Value = (.T3_dim_RCBC_PRECAST * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Headwall extension for precast end - T4 dimension"
                    row.Cells(1).Value = (.T4_dim_RCBC_PRECAST * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Headwall extension for precast end - T5 dimension"
                    row.Cells(1).Value = (.T5_dim_RCBC_PRECAST * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Cutoff wall for precast end - T6 dimension"
                    row.Cells(1).Value = (.T6_dim_RCBC_PRECAST * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    ' Both the precast and the cast-in-situ base thickness are listed, from
                    ' BaseThick_Precast and BaseThick respectively.
                    row.Cells(0).Value = "Base thickness - precast"
                    row.Cells(1).Value = (.BaseThick_Precast * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Base thickness - cast insitu"
                    row.Cells(1).Value = (.BaseThick * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Base thickness - Aggressive environment"
                    row.Cells(1).Value = (.BaseThickAg * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Base sec reinforcing centres"
                    row.Cells(1).Value = (.BaseSecCen * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Base overhang"
                    row.Cells(1).Value = (.BaseOH * 1000.0#)

                    If .IntHt > 0.7 Then
                        rowIndex = DataGridView1.Rows.Add
                        row = DataGridView1.Rows.Item(rowIndex)
                        row.Cells(0).Value = "Nib width"
                        row.Cells(1).Value = (.NibWd * 1000.0#)

                        rowIndex = DataGridView1.Rows.Add
                        row = DataGridView1.Rows.Item(rowIndex)
                        row.Cells(0).Value = "Nib depth"
                        row.Cells(1).Value = (.NibDth * 1000.0#)

                        rowIndex = DataGridView1.Rows.Add
                        row = DataGridView1.Rows.Item(rowIndex)
                        row.Cells(0).Value = "Nib reinforcing gap"
                        row.Cells(1).Value = (.NibReoGap * 1000.0#)

                        rowIndex = DataGridView1.Rows.Add
                        row = DataGridView1.Rows.Item(rowIndex)
                        row.Cells(0).Value = "Recess overhang"
                        row.Cells(1).Value = (.RecessOh * 1000.0#)

                        rowIndex = DataGridView1.Rows.Add
                        row = DataGridView1.Rows.Item(rowIndex)
                        row.Cells(0).Value = "Recess depth"
                        row.Cells(1).Value = (.RecessDth * 1000.0#)

                    End If

                End With
            End If '-------RCBC_PRECAST

            ' Row order for corrugated pipe is: both diameters, headwall, two gap variants in
            ' place of the single gap, then footing, apron or wingwall rows by IntHt, and two
            ' bedding thicknesses.
            If .CulvertType = "CSPl.P" Then
                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "External Diameter"
                row.Cells(1).Value = (.ExtWd * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Internal Diameter"
                row.Cells(1).Value = (.IntHt * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Headwall height"
                row.Cells(1).Value = (.HeadHt * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Headwall width"
                row.Cells(1).Value = (.HeadWd * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Gap between cells - Nestable"
                ' The nestable and helical gaps come from their own members rather than from gap.
                row.Cells(1).Value = (.CSPIPGapNestable * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Gap between cells - Helical"
                row.Cells(1).Value = (.CSPIPGapHelical * 1000.0#)

                If .IntHt < 0.7 Then
                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Centre of pipe to end of headwall  - A dimension"
                    row.Cells(1).Value = (.ADim * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Centre of pipe to end of headwall  - F dimension"
                    row.Cells(1).Value = (.FDim * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Footing width"
                    row.Cells(1).Value = (.FootWd * 1000.0#)
                End If

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Footing depth"
                row.Cells(1).Value = (.FootDth * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Footing overhang"
                row.Cells(1).Value = (.FootOH * 1000.0#)

                If .IntHt < 0.7 Then
                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Apron length"
                    row.Cells(1).Value = (.MinApronLen * 1000.0#)
                End If

                ' Above 0.7 this type adds a slope row after the wingwall width.
                If .IntHt > 0.7 Then
                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Wingwall width"
                    row.Cells(1).Value = (.WingWd * 1000.0#)

                    rowIndex = DataGridView1.Rows.Add
                    row = DataGridView1.Rows.Item(rowIndex)
                    row.Cells(0).Value = "Wingwall slope"
                    ' This is the one grid value that is not multiplied by 1000, so it appears
                    ' exactly as stored.
                    row.Cells(1).Value = (.WingSlope)
                End If

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Bedding thickness - Firm"
                row.Cells(1).Value = (.CSPIPBedThickFirm * 1000.0#)

                rowIndex = DataGridView1.Rows.Add
                row = DataGridView1.Rows.Item(rowIndex)
                row.Cells(0).Value = "Bedding thickness - Rock"
                row.Cells(1).Value = (.CSPIPBedThickRock * 1000.0#)

            End If '----CSPl.p

        End With '--------SelCulvertDim

    End Sub

    ''' <summary>
    ''' Opens the context menu on a right-click, at the click point measured relative to the grid,
    ''' since the location comes from the grid's own mouse event.
    ''' </summary>
    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Right Then

            If e.Button = Windows.Forms.MouseButtons.Right Then

                ' Point the ContextMenuStrip to the DataGridview.
                ContextMenuStrip1.Show(CType(sender, Control), e.Location)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds plain text that pastes as two columns: the form title, then a header row, then one
    ''' tab-separated label and value line per grid row. For example, a stored thickness of 0.075
    ''' gives the line "Pipe thickness", tab, "75".
    ''' </summary>
    Private Sub CopyToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToClipboardToolStripMenuItem.Click

        '**************************
        ' Copy dimensions to clipboard
        '**************************


        Dim sb As System.Text.StringBuilder = New System.Text.StringBuilder()
        ' The title line comes first, so a pasted sheet names the culvert it came from.
        sb.AppendLine(Me.Text)
        ' The header's "mm" matches the 1000 multiplier used for every row except the wingwall
        ' slope.
        sb.AppendLine("Culvert dimension" & vbTab & "mm")

        ' Rows are copied in display order. With Option Strict Off, + joins the Object label with
        ' the text.
        For Each row As DataGridViewRow In DataGridView1.Rows
            sb.AppendLine(row.Cells(0).Value + vbTab + row.Cells(1).Value.ToString)
        Next

        ' Clipboard.SetText rejects empty text, but the builder always holds at least the title
        ' and header lines, so the call always has text to place. The call replaces whatever was
        ' on the clipboard.
        System.Windows.Forms.Clipboard.SetText(sb.ToString())


    End Sub

End Class

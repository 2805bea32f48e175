' Implements a dialog for adding or editing a nonstandard culvert's dimensions. On load, a mode
' flag picks the target: mode 1 appends a new culvert and fills it from a chosen standard culvert,
' and mode 0 edits an existing one by number. Picking from the standard-culvert list copies that
' culvert's data into the last nonstandard entry. For standard culverts with size 0, wing
' dimensions come from a fixed reference culvert. OK calls SaveChanges.
Imports System.Windows.Forms
Partial Public Class UserDefSpecDimDlg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents, so VB exposes these as properties, which lets FindControl reach them by
    ''' name.
    ''' </summary>
    Public WithEvents _txtData_4 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_5 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_6 As System.Windows.Forms.TextBox
    Public WithEvents _labData_1 As System.Windows.Forms.Label
    Public WithEvents _fraData_0 As System.Windows.Forms.GroupBox
    Public WithEvents _txtData_7 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_8 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_9 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_10 As System.Windows.Forms.TextBox
    Public WithEvents _labData_7 As System.Windows.Forms.Label
    Public WithEvents _labData_8 As System.Windows.Forms.Label
    Public WithEvents _labData_9 As System.Windows.Forms.Label
    Public WithEvents _labData_10 As System.Windows.Forms.Label
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents _labData_21 As System.Windows.Forms.Label
    Public WithEvents _fraData_4 As System.Windows.Forms.GroupBox
    Public WithEvents _labData_20 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents TextCulvertName As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label

#Region "Variables"

#End Region

    Private Sub UserDefSpecDimForm_Load(ByVal Sender As Object, ByVal E As System.EventArgs) Handles MyBase.Load
        Me.Height = 428
        Me.Width = 540
        ' Mode 1 appends an empty culvert and works on the last entry. Mode 0 edits entry
        ' m_CulvertNo and adds its name to the title.
        Select Case m_Mode
            Case 1
                Me.Text = "Add " & Me.Text
                m_NonStdSpecData.AddCulvert()
                m_SelCulvertDim = m_NonStdSpecData.Culvert(m_NonStdSpecData.NoOfCulverts)
            Case 0
                m_SelCulvertDim = m_NonStdSpecData.Culvert(m_CulvertNo)
                Me.Text = "Edit " & Me.Text & m_SelCulvertDim.CulvertName
        End Select

        ' m_SelCulvertDim must be set before InitControls. In add mode, setting the list's
        ' SelectedIndex raises SelectedIndexChanged, which already runs
        ' PopulateValuesUsingCurrentCulvert.
        Call InitParameters()
        Call InitControls()
        If m_Mode = 0 Then
            Call LoadData(m_SelCulvertDim)
        Else
            Call PopulateValuesUsingCurrentCulvert()
        End If

        ' Set only after the culvert data is shown.
        m_bInitialized = True
    End Sub
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Call SaveChanges()
    End Sub
    Private Sub PopulateValuesUsingCurrentCulvert()
        Dim StrCulvertType As String = ""
        ' The list position is only a first guess: the standard culvert is found by its name
        ' below.
        Dim ix As Short = cmbNewCulvert.SelectedIndex + 1
        ' OK stays disabled while values are copied, so a click cannot save a half-filled culvert.
        btnOk.Enabled = False

        Me.m_SelCulvertDim.CulvertName = cmbNewCulvert.Text
        ' Names are matched with the typed name trimmed. On a match, the standard culvert's data
        ' overwrites the last nonstandard entry, the one added on load.
        For i As Short = 1 To Me.m_StdSpecData.NoOfCulverts
            If Trim(Me.m_SelCulvertDim.CulvertName) = Me.m_StdSpecData.Culvert(i).CulvertName Then
                ix = i
                Me.m_StdSpecData.Culvert(ix).CopyDataTo(Me.m_NonStdSpecData.Culvert(Me.m_NonStdSpecData.NoOfCulverts))
                Exit For
            End If
        Next

        ' If no name matched, ix is still the list position plus one.
        Me.LoadData(Me.m_StdSpecData.Culvert(ix))

        ' A standard culvert with size 0 takes its five wing values from a reference culvert. For
        ' example, an RCBC entry takes them from "RCBC - 1500x900", and an RCP entry from "RCP -
        ' 750".
        If Me.m_StdSpecData.Culvert(ix).CulvertSize = 0 Then
            If Me.m_StdSpecData.Culvert(ix).CulvertType = "RCBC" Then
                StrCulvertType = "RCBC - 1500x900"
            ElseIf Me.m_StdSpecData.Culvert(ix).CulvertType = "RCP" Then
                StrCulvertType = "RCP - 750"
            End If

            For i As Short = 1 To Me.m_StdSpecData.NoOfCulverts
                If StrCulvertType = Me.m_StdSpecData.Culvert(i).CulvertName Then
                    ' These values go into the nonstandard entry after LoadData has run, so this
                    ' call's LoadData does not pass them.
                    With Me.m_NonStdSpecData.Culvert(Me.m_NonStdSpecData.NoOfCulverts)
                        .Wing1DthBelowGrd = Me.m_StdSpecData.Culvert(i).Wing1DthBelowGrd
                        .Wing2DthBelowGrd = Me.m_StdSpecData.Culvert(i).Wing2DthBelowGrd
                        .Wing3DthBelowGrd = Me.m_StdSpecData.Culvert(i).Wing3DthBelowGrd
                        .WingSlope = Me.m_StdSpecData.Culvert(i).WingSlope
                        .WingWd = Me.m_StdSpecData.Culvert(i).WingWd
                    End With
                    Exit For
                End If
            Next
        End If

        btnOk.Enabled = True
    End Sub
    Private Sub cmbNewCulvert_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbNewCulvert.SelectedIndexChanged
        Call PopulateValuesUsingCurrentCulvert()
    End Sub
    Private Sub InitParameters()
    End Sub
    ''' <summary>
    ''' Passes each key press to ComVariables.NumericTextbox, which decides whether it is accepted.
    ''' </summary>
    Private Sub NumericTextboxKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Call ComVariables.NumericTextbox(sender, e)
    End Sub
    ''' <summary>
    ''' Looks up a property by name, ignoring case and including non-public ones. It returns Nothing
    ''' if there is no such property or its value is not a Control.
    ''' </summary>
    Protected Overridable Function FindControl(ByVal Name As String) As Control
        Dim pi As System.Reflection.PropertyInfo = Me.GetType.GetProperty(Name, System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.IgnoreCase)
        If pi IsNot Nothing Then
            Dim obj As Object = pi.GetValue(Me, Nothing)
            If TypeOf (obj) Is Control Then
                Return CType(obj, Control)
            End If
        End If
        Return Nothing
    End Function
    Private Sub InitControls()
        Dim i As Short

        Me.Frame2.Visible = True
        Me.TextCulvertName.Text = ""
        Me.txtCulvertId.Text = ""

        ' Add mode lists only standard culverts of type RCP, RCP_PRECAST, RCBC or RCBC_PRECAST.
        ' Selecting index 0 needs at least one of them, because WinForms throws on an empty list.
        If Me.m_Mode = 1 Then
            Me.cmbNewCulvert.Items.Clear()
            For i = 1 To Me.m_StdSpecData.NoOfCulverts
                If Me.m_StdSpecData.Culvert(i).CulvertType = "RCP_PRECAST" Or Me.m_StdSpecData.Culvert(i).CulvertType = "RCP" Or Me.m_StdSpecData.Culvert(i).CulvertType = "RCBC_PRECAST" Or Me.m_StdSpecData.Culvert(i).CulvertType = "RCBC" Then
                    Me.cmbNewCulvert.Items.Add(Me.m_StdSpecData.Culvert(i).CulvertName)
                End If
            Next i
            Me.cmbNewCulvert.SelectedIndex = 0
            Me.TextCulvertName.Text = ""
            Me.txtCulvertId.Text = ""
        Else
            Me.Frame1.Visible = False
            Me.cmbNewCulvert.Visible = False
        End If
    End Sub

#Region "Control Events"
#End Region

End Class

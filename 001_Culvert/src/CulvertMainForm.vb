Option Strict Off

Imports CulvertLibrary.HydraulicValues.Alignment
Imports CulvertLibrary.HydraulicValues.Chainage

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CulvertMainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is created only when the designer adds non-visual components, so it can be
        ' Nothing. When disposing is False the call comes from the finalizer, and other managed
        ' objects must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths so the window handle and child controls are always
        ' released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents dbxMain As TMR.Win.Drawing.DrawBox
    Friend WithEvents lblScale As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAcadExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents cbxCulverts As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents progressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblSmooth As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents txtInfomation As CulvertLibrary.InfomationTextBox
    Friend WithEvents mnuDeveloperTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveSpecAsTextFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLoadSpecFromTextFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTestHook As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMakeTestWorkbook As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCompareValues As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

    ''' <summary>
    ''' As a Const this is fixed at compile time and cannot be changed at run time.
    ''' </summary>
    Const MRUMaxFileCount As Short = 5
    ''' <summary>
    ''' This is Nothing until a project is created or opened. Code reading it must allow for that.
    ''' </summary>
    Public CulvertProject As CulvertProjectClass
    ''' <summary>
    ''' This starts at 0 before anything sets it. 0 is also the first valid position, so 0 alone
    ''' does not show that a culvert is selected.
    ''' </summary>
    Public CurrentCulvertIndex As Integer

    ''' <summary>
    ''' This stays Nothing until a hydraulics control is assigned.
    ''' </summary>
    Private Property HydraulicsControl As UCtrlHydraulics = Nothing
    Private Property CurrentFileSpec As String = ""
    ''' <summary>
    ''' These properties have no initializer, so they start as Nothing, 0 or False until set.
    ''' </summary>
    Private Property m_3d_file_name As String
    Private Property m_12dCulNo As Short
    Private Property m_12d_chn As String
    Private Property m_12d_align As String
    Private Property m_OpenStyle As Boolean
    Private Property m_NewFrom12D As Boolean
    Private Property m_UpdatedFrom12D As Boolean
    Private Property NeedOrigin As Boolean  'Need to confirm the origin
    Private Property HasCrossSections As Boolean
    ''' <summary>
    ''' This is a plain field, unlike the properties above, and is Nothing until drawing data is
    ''' assigned.
    ''' </summary>
    Private DrawingData As CulvertLibrary.EdgeListClass

    Private Property IsIn12D As Boolean = False

    ''' <summary>
    ''' These flags are plain fields, not properties, and both start False.
    ''' </summary>
    Private WriteTrace As Boolean = False
    Private showHydraulicsMenu As Boolean = False

    ''' <summary>
    ''' Every WithEvents control field stays Nothing until InitializeComponent runs, so no control
    ''' can be touched before this call. The property and field initializers in this class have
    ''' already run by then.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class

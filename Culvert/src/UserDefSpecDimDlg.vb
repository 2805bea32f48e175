' Declares the designer-managed controls of a dimensions form: a two-column grid with a
' right-click copy menu above a bottom panel, plus private fields for the culvert, its
' specification data, the selected dimension and the form's mode.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserDefSpecDimDlg
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyDimensionsToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Dimension As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Value As System.Windows.Forms.DataGridViewTextBoxColumn

    Private m_CulvertNo As Short
    Private m_StdSpecData As StdSpecDataClass
    ''' <summary>
    ''' Nonstandard data uses the same type as the standard data in the previous field.
    ''' </summary>
    Private m_NonStdSpecData As StdSpecDataClass
    Private m_SelCulvertDim As CulvertDimClass
    Private m_Mode As Short
    ''' <summary>
    ''' A Boolean field starts as False until code sets it.
    ''' </summary>
    Private m_bInitialized As Boolean


    ''' <summary>
    ''' A class-level Dim is Private, so this table is reachable only inside this class.
    ''' </summary>
    Dim dataTableCulvDim As DataTable


End Class

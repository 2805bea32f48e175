' Holds the culvert data form's construction-time state: a default project object, fixed-size
' arrays of labels, text boxes, group boxes and radio-button groups, and three Boolean flags. It
' also has the constructor and the Dispose override that frees the component container.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports TMR.Win.Drawing
Imports Microsoft.Reporting.WinForms

Imports Microsoft.VisualBasic.Strings
Imports System.Math
Imports System.ComponentModel


Partial Public Class CulvertDataForm
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Dim m_OrgCulvertPrj As New CulvertProjectClass
    ''' <summary>
    ''' A VB array bound is the upper index, so this holds 61 slots (0 to 60), each Nothing until
    ''' assigned.
    ''' </summary>
    Dim labData(60) As System.Windows.Forms.Label
    Dim txtData(40) As System.Windows.Forms.TextBox
    Dim fraData(40) As System.Windows.Forms.GroupBox
    Dim optJointtype(2) As System.Windows.Forms.RadioButton
    Dim optBaseDetails(10) As System.Windows.Forms.RadioButton
    Dim optCSPIPStyle(10) As System.Windows.Forms.RadioButton
    Dim optWingwallType(10) As System.Windows.Forms.RadioButton
    Dim optLeftHeadwall(10) As System.Windows.Forms.RadioButton
    Dim optRightHeadwall(10) As System.Windows.Forms.RadioButton
    Dim optApronType(10) As System.Windows.Forms.RadioButton
    Dim optBackfillSupport(5) As System.Windows.Forms.RadioButton
    Dim optBackfillType(5) As System.Windows.Forms.RadioButton
    Dim optCSPIPBackfillType(5) As System.Windows.Forms.RadioButton
    Dim optCSPIPBedMat(5) As System.Windows.Forms.RadioButton
    Private m_bInitialized As Boolean = False
    Private m_FromDelete As Boolean = False
    Private fireSelectedIndexChanged As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is freed only on explicit disposal and only if it was created, while the
        ' base Dispose runs in every case.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

 End Class

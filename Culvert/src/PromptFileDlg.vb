''' <summary>
''' Asks which cross-section file format to use and keeps the answer as an XSectionFileType value in
''' m_want_cross_sections. On load, the field is reset to NotRequired and each radio button is
''' tagged with its enum value; checking a button copies its tag into the field. Any close other
''' than OK resets the field to NotRequired, so a caller reading Want_Cross_Sections after
''' ShowDialog gets a format only when OK was pressed.
''' </summary>
Public Class PromptFileDlg
    Private m_want_cross_sections As Short

    Private Const CMD_OK As Short = 0
    Private Const CMD_Cancel As Short = 1

    Public Enum XSectionFileType
        NotRequired = -1
        CPJ = 0
        GENIO
    End Enum

    Private Sub PromptFileForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        m_want_cross_sections = PromptFileDlg.XSectionFileType.NotRequired

        optCPJ.Tag = PromptFileDlg.XSectionFileType.CPJ
        optGENIO.Tag = PromptFileDlg.XSectionFileType.GENIO

    End Sub

    Private Sub optXSectFile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optCPJ.CheckedChanged, optGENIO.CheckedChanged
        Dim rb As RadioButton

        rb = CType(sender, RadioButton)
        ' Both buttons raise CheckedChanged on a switch, so only the one becoming checked writes
        ' its value.
        If rb.Checked Then m_want_cross_sections = CInt(rb.Tag)

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        m_want_cross_sections = PromptFileDlg.XSectionFileType.NotRequired
        Me.Close()
    End Sub

    Private Sub PromptFileDlg_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' Any close other than OK (including the title-bar close box) reports no file.
        If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then
            m_want_cross_sections = PromptFileDlg.XSectionFileType.NotRequired
        End If

    End Sub

    Public Property Want_Cross_Sections() As Short
        Get
            Want_Cross_Sections = m_want_cross_sections
        End Get
        Set(ByVal Value As Short)
            ' A value set before the dialog is shown is overwritten by the Load handler's reset.
            m_want_cross_sections = Value
        End Set
    End Property

End Class

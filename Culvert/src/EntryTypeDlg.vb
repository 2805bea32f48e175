''' <summary>
''' Shows a choice between inserting cross sections and editing data, and reports it through
''' Want_Cross_Sections as 1 or 0, or -1 when the dialog is not closed with OK. The option-button
''' handlers update the stored value as the selection changes. FormClosed then resets it to -1
''' unless the result is OK, so callers should read the property only after the dialog has closed.
''' </summary>
Public Class EntryTypeDlg
    ''' <summary>
    ''' Holds -1 for no choice, 0 for edit data and 1 for insert cross sections.
    ''' </summary>
    Private m_want_cross_sections As Short

    Private Sub EntryTypeDlg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '   initialize return value and option button
        m_want_cross_sections = -1
        ' Setting Checked raises CheckedChanged only if the state actually changes, which would
        ' then overwrite the -1 with 1.
        optInsertX.Checked = True

    End Sub

    Private Sub optEditData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optEditData.CheckedChanged

        m_want_cross_sections = 0

    End Sub

    Private Sub optInsertX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optInsertX.CheckedChanged

        m_want_cross_sections = 1

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        m_want_cross_sections = -1
        Me.Close()

    End Sub

    Private Sub EntryTypeDlg_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' Any close other than OK (including the title-bar close box) counts as cancelled.
        If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then
            m_want_cross_sections = -1
        End If

    End Sub

    Public Property Want_Cross_Sections() As Short
        Get
            Return m_want_cross_sections
        End Get
        Set(ByVal value As Short)
            ' A value set here while the dialog is open is still replaced by -1 on any close other
            ' than OK.
            m_want_cross_sections = value
        End Set
    End Property
End Class

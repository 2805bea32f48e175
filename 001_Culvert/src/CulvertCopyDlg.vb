' Placeholder until the dialog is written (issue 4).
Public Class CulvertCopyDlg
    Inherits Form
    Public CulvertProject As CulvertProjectClass
    Public CulvertNo As Short
End Class

' Placeholder until the dialog is written (issue 9).
Public Class UserDefSpecDlg
    Inherits Form
    Public NonStdSpecFileName As String
    Public NonStdSpecData As StdSpecDataClass
    Public StdSpecData As StdSpecDataClass
End Class

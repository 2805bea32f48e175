' Placeholder until the dialog is written (issue 6).
Public Class PlotSelectDlg
    Inherits Form
    Public CulvertProject As CulvertProjectClass
    Public PlotCulvertProject As CulvertProjectClass
End Class

' Placeholder until the control is written (issue 11).
Public Class UCtrlHydraulics
    Inherits UserControl
End Class

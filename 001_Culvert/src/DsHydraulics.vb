''' <summary>
''' The hydraulic results' data set: one table, Hydraulics, with a row per trial in the columns
''' HydraulicsPreviewDlg reads.
''' </summary>
Public Class DsHydraulics
    Inherits DataSet

    Public Sub New()
        DataSetName = "DsHydraulics"
        Dim table As New DataTable("Hydraulics")
        For Each name As String In {"Desc", "SizeD", "Outlet", "ControllingHW", "Comments"}
            table.Columns.Add(name, GetType(String))
        Next
        For Each name As String In {"FlowQ", "QPerCell", "Ke", "LSo", "TW", "H", "Ho", "HWi", "HWo", "HW_D", "dc", "dc_D"}
            table.Columns.Add(name, GetType(Double))
        Next
        Tables.Add(table)
    End Sub
End Class

''' <summary>
''' The hydraulic results' data set: one table, Hydraulics, with a row per trial in the columns
''' HydraulicsPreviewDlg reads. It formats FlowQ and Ke itself and prints the others as they
''' are, so those hold text already formatted.
''' </summary>
Public Class DsHydraulics
    Inherits DataSet

    Public Sub New()
        DataSetName = "DsHydraulics"
        Dim table As New DataTable("Hydraulics")
        For Each name As String In {"Desc", "QPerCell", "SizeD", "HW_D", "HWi", "H", "dc", "dc_D", "TW", "Ho", "LSo", "HWo", "ControllingHW", "Outlet", "Comments"}
            table.Columns.Add(name, GetType(String))
        Next
        For Each name As String In {"FlowQ", "Ke"}
            table.Columns.Add(name, GetType(Double))
        Next
        Tables.Add(table)
    End Sub
End Class

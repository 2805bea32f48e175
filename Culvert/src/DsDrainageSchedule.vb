''' <summary>
''' The drainage schedule's data set: one table, DrainageSchedule, with a row per culvert as
''' CulvertProjectClass.PopulateDrainageScheduleTable fills it and the report reads it.
''' </summary>
Public Class DsDrainageSchedule
    Inherits DataSet

    Public Sub New()
        DataSetName = "DsDrainageSchedule"
        Tables.Add(New DrainageScheduleDataTable())
    End Sub

    Public Class DrainageScheduleDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("DrainageSchedule")
            For Each name As String In {"CulvertNo", "Chainage", "DrainageStructure", "W1Len", "W2Len", "EndReo", "EndFabric", "ApronFabric", "Remarks"}
                Columns.Add(name, GetType(String))
            Next
            For Each name As String In {"Skew", "WingType", "EndUConc", "EndRConc", "BaseConc", "BaseN16", "BaseN12", "BaseNibLen", "BaseNibNum",
                                        "ApronRock", "ApronMattArea", "ApronMattThick", "ApronReo", "ApronConc", "ApronUnReoConc", "CutOffWalls",
                                        "ExcavCulvert", "ExcavEnds", "OLM", "FBM", "BHM", "BSP", "NoOfFines", "ReoMass"}
                Columns.Add(name, GetType(Double))
            Next
        End Sub
    End Class
End Class

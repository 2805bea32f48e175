' Works out apron concrete, reinforcement and cut-off wall quantities from the module's apron area
' and the culvert data.
Option Explicit On
Imports Culvert.Enumerations.SideOptions
Imports CulvertObjectDataLibrary
Imports CulvertLibrary.Global_Constants

Partial Module ProcessVolumes
#Region "Apron accumulated volumes"
#End Region
    Private Sub Get_Apron_Volumes()
        ' Types 1 and 2 leave m_ApronConc and m_ApronReo unchanged, and only type 3 sets the
        ' reinforcement.
        Select Case cd.ApronType
            Case 1
                Trace.WriteLine("m_ApronArea for ApronType_1=" & m_ApronArea)
            Case 2

            Case 3
                m_ApronConc = m_ApronArea * cd.ApronDth
                m_ApronReo = m_ApronArea + (m_Colen - 2 * cd.ApronMeshCov) * (cd.ApronCODth - cd.ApronMeshCov) * m_ApronNCoWalls
            Case 4
                m_ApronConc = m_ApronArea * cd.ApronDth
        End Select

        ' assume co walls same on both sides of culvert
        m_CutOffWalls = m_Colen * cd.ApronCOWd * cd.ApronCODth * m_ApronNCoWalls
        Trace.WriteLine("m_cutoffwalls=" & m_CutOffWalls)
    End Sub
End Module

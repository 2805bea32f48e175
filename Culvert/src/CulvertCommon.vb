''' <summary>
''' The codes, enumerations and small helpers that the program's classes, modules and forms share.
''' </summary>
Module CulvertCommon

    ' Wingwall, headwall, bedding and apron codes, as the project file stores them (0 is none).
    Public Const NO_WALL As Short = 0
    Public Const WW1 As Short = 1
    Public Const WW2 As Short = 2
    Public Const WW3 As Short = 3
    Public Const WW4 As Short = 4
    Public Const HW_NONE As Short = 0
    Public Const HW_NIBS As Short = 1
    Public Const HW_NO_NIBS As Short = 2
    Public Const BEDMAT_FIRM As Short = 1
    Public Const BEDMAT_ROCK As Short = 2
    Public Const NO_APRON As Short = 0
    Public Const MATTRESS As Short = 2

    ''' <summary>
    ''' Apron codes under the names the volume code uses: 1 grouted rock pitching, 2 rock filled
    ''' wire mattresses, 3 reinforced concrete, 4 mass concrete.
    ''' </summary>
    Public Enum ApronTypes As Short
        None = NO_APRON
        NoApron = NO_APRON
        Normal = 1
        TwoStepApron = 1
        Mattress = 2
        SteppedApron2 = 2
        WingWallApron = 3
        DefaultApron = 4
    End Enum

    ''' <summary>
    ''' Type 4 (reinforced) wings are the flared ones with footings. The project file stores no
    ''' perpendicular flared wings.
    ''' </summary>
    Public Enum WingwallTypes As Short
        FlaredWingWalls = WW4
        PerpendicularFlared = 5
    End Enum

    Public Enum CULVERT_TYPES As Short
        NONE = NO_WALL
    End Enum

    ''' <summary>
    ''' The project file stores no curved concrete wingwalls.
    ''' </summary>
    Public Enum e_AutoCornersWingwalls As Short
        ConcreteCurvedWingwalls = 6
    End Enum

    ''' <summary>
    ''' Metres to whole millimetres, as the specification dialogs show them: 0.75 gives 750.
    ''' </summary>
    Public Function m_to_mm(ByVal metres As Double) As Double
        Return Math.Round(metres * 1000)
    End Function

    ''' <summary>
    ''' True for a whole number written in digits, with an optional sign: "12" and "-3", not "1.5".
    ''' </summary>
    Public Function IsInteger(ByVal text As String) As Boolean
        Dim value As Integer
        Return Integer.TryParse(text, value)
    End Function

    ''' <summary>
    ''' Utils.RoundUp under its unqualified name. Importing Utils instead would also bind the
    ''' program's unqualified IsNumeric calls to Utils.IsNumeric rather than VB's.
    ''' </summary>
    Public Function RoundUp(ByVal value As Double, ByVal digits As Integer) As Double
        Return CulvertLibrary.Utils.RoundUp(value, digits)
    End Function

    ''' <summary>
    ''' True when the file exists and another program holds it open, so it can't be replaced.
    ''' </summary>
    Public Function FileInUse(ByVal fileSpec As String) As Boolean
        If Not IO.File.Exists(fileSpec) Then Return False
        Try
            Using IO.File.Open(fileSpec, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
            End Using
            Return False
        Catch ex As IO.IOException
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Lets go of Excel after the workbook work; quit closes Excel first, as after a failure.
    ''' Only a COM object is released through the interop marshaller.
    ''' </summary>
    Public Sub ReleaseExcelResources(ByVal excelApp As Object, ByVal quit As Boolean)
        If excelApp Is Nothing Then Exit Sub
        If quit Then excelApp.Quit()
        If Runtime.InteropServices.Marshal.IsComObject(excelApp) Then Runtime.InteropServices.Marshal.ReleaseComObject(excelApp)
        GC.Collect()
    End Sub

    Public Sub ShowExceptionMessage(ByVal ex As Exception, ByVal title As String, ByVal detail As String)
        MessageBox.Show(title & vbLf & vbLf & detail & vbLf & vbLf & ex.Message, "Culvert", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

End Module

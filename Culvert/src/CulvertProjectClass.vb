' Holds one project's culverts and cross-sections in two 1-based arrays, where the upper bound is
' the item count. The add, delete and load routines all grow or shrink these arrays so that the
' new or last item sits at the upper bound. Cross-sections come from one of two text formats. A
' GENIO-style file is read in several passes over the same file, while a file that opens with
' "Cross Section Details" goes through Load_12D_XSections_file, Get_Alignment and Get_XXSection in
' turn. The whole project is saved and loaded as INI-style sections, one per culvert, trial and
' cross-section. Each culvert's schedule feeds a DataTable, which ExportToWorksheet writes into an
' Excel regression workbook whose Test sheet highlights cells that differ from a Control sheet.
Option Explicit On
Imports CulvertLibrary
Imports CulvertLibrary.Constants
Imports CulvertLibrary.ParameterClass
Imports CulvertLibrary.Extensions
Imports System.Text
Imports System.Environment
Imports System.IO
Imports Microsoft.Office.Interop.Excel
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Data
Imports Microsoft.VisualBasic.FileIO

Public Class CulvertProjectClass

  ''' <summary>
  ''' Section names are built by appending 1-based indexes, giving headers such as "Culvert_3",
  ''' "Culvert_3_TRIAL_2" and "XSection_5". SaveToFile and LoadFromFile must build them the same
  ''' way, or trials and sections will not be found.
  ''' </summary>
  Private Const SECTION_GENERAL As String = "General"
  Private Const SECTION_CULVERT As String = "Culvert_"
  Private Const SECTION_TRIAL As String = "_TRIAL_"
  Private Const SECTION_XSECTION As String = "XSection_"

  ''' <summary>
  ''' These keys live in the [General] section. LoadFromFile reads them with a default of 0, so a
  ''' file without them loads as an empty project.
  ''' </summary>
  Private Const GENERAL_NoOfCulverts As String = "NoOfCulverts"
  Private Const GENERAL_NoOfXSections As String = "NoOfXSections"

  ''' <summary>
  ''' These keys are written into each culvert section after the culvert's own data. NoofTrials is
  ''' written only when the culvert has trials, and the loader treats a missing value as "0".
  ''' </summary>
  Private Const CULVERT_TrialCurrent As String = "TrialCurrent"
  Private Const CULVERT_NoOfTrials As String = "NoofTrials"

  ''' <summary>
  ''' Path of the last saved or loaded project. The test workbook path is derived from it, and a
  ''' failed load clears it.
  ''' </summary>
  Private m_FileSpec As String
  ''' <summary>
  ''' Both arrays are 1-based: slot 0 holds Nothing and the upper bound equals the item count, so
  ''' ReDim(0) means an empty collection.
  ''' </summary>
  Private m_Culvert() As CulvertClass
  Private m_XSection() As XSectionClass
  ''' <summary>
  ''' Set to True by the delete routines, cleared by Initialize and carried over by CopyDataTo. Adds
  ''' and loads in this class do not set it.
  ''' </summary>
  Private m_DataChanged As Boolean
  Private m_HydraulicsDataChanged As Boolean
  ''' <summary>
  ''' Password used to open the test workbook and to protect and unprotect its Test sheet.
  ''' </summary>
  Private m_ExcelPassword = "<EXCEL_SHEET_PASSWORD>"
  Private m_ProgressBar1_Value As Integer

#Region "Initialize"

  ''' <summary>
  ''' Initialize must run here because the count properties read UBound of the arrays, which needs
  ''' them to be allocated.
  ''' </summary>
  Public Sub New()
    Initialize()
  End Sub

  ''' <summary>
  ''' Empties both collections and clears both change flags. LoadFromFile calls this first so that
  ''' no items from an earlier project survive.
  ''' </summary>
  Public Sub Initialize()
    InitCulverts()
    InitXSections()
    m_DataChanged = False
    m_HydraulicsDataChanged = False
  End Sub

  ''' <summary>
  ''' Resets the destination, then for each culvert and cross-section adds a fresh object on the
  ''' destination and copies data into it, so the destination arrays never hold this project's
  ''' instances. The flags are copied last because destObj.Initialize has just cleared them.
  ''' </summary>
  Public Sub CopyDataTo(ByRef destObj As CulvertProjectClass)
    destObj.Initialize()
    For i As Short = 1 To NoOfCulverts
      destObj.AddCulvert()
      m_Culvert(i).CopyDataTo(destObj.Culvert(i))
    Next
    For i As Short = 1 To NoOfXSections
      destObj.AddXSection()
      m_XSection(i).CopyDataTo(destObj.XSection(i))
    Next
    destObj.DataChanged = DataChanged
    destObj.HydraulicsDataChanged = HydraulicsDataChanged
  End Sub

  Public Sub InitializeCulverts()
    InitCulverts()
  End Sub

  Public Sub InitializeXSections()
    InitXSections()
  End Sub

  ''' <summary>
  ''' Leaves a single unused slot 0, so NoOfCulverts reads 0 afterwards.
  ''' </summary>
  Private Sub InitCulverts()
    ReDim m_Culvert(0)
    m_Culvert(0) = Nothing
  End Sub

  Private Sub InitXSections()
    ReDim m_XSection(0)
    m_XSection(0) = Nothing
  End Sub
#End Region

#Region "CrossSection"

  ''' <summary>
  ''' Worked example for the label "P1A3": '1' gives 1, 'A' gives 10 and '3' gives 3, so the result
  ''' is 1*1296 + 10*36 + 3 = 1659. Digits map to 0-9 and letters of either case map to 10-35. A
  ''' label shorter than four characters makes Asc fail on an empty string, and the exception goes
  ''' to the caller's Try.
  ''' </summary>
  Private Function CrossLabs(ByRef Xlab As String) As Integer
    ' Converts the base-36 characters 2 to 4 of a point label to a number
    Dim a As Short
    Dim b As Integer
    Dim c As Short
    Dim d As Short
    Dim LabsCount As Short
    Dim Xtemp As Short

    b = 0
    c = 0
    d = 0
    For LabsCount = 2 To 4
      ' Asc reads only the first character of the Mid result, so the length argument only has to
      ' be at least one.
      Xtemp = Asc(Mid(Xlab, LabsCount, LabsCount))
      Select Case Xtemp
        Case 48 To 57
          a = CShort(Xtemp - 48)
        Case 65 To 90
          a = CShort(Xtemp - 55)
        Case 97 To 122
          a = CShort(Xtemp - 87)
      End Select
      ' Position 2 carries 36 squared (1296), position 3 carries 36 and position 4 carries one.
      Select Case LabsCount
        Case 2
          b = a * 1296
        Case 3
          c = a * 36
        Case 4
          d = a
      End Select
    Next
    ' Return with the cross-section label conversion
    CrossLabs = b + c + d
  End Function
#End Region

#Region "Culvert Add/Delete"

  ''' <summary>
  ''' After the ReDim, NoOfCulverts already reports the new bound, so the new object lands in the
  ''' last slot and callers can reach it as Culvert(NoOfCulverts).
  ''' </summary>
  Public Sub AddCulvert()
    ReDim Preserve m_Culvert(NoOfCulverts + 1)
    m_Culvert(NoOfCulverts) = New CulvertClass
  End Sub

  ''' <summary>
  ''' An index outside 1..NoOfCulverts is ignored and leaves DataChanged unchanged. Example: with
  ''' four culverts, deleting 2 moves 3 into 2 and 4 into 3, clears slot 4 and shrinks the bound to
  ''' 3, so every later index drops by one.
  ''' </summary>
  Public Sub DeleteCulvert(ByRef i As Short)
    If i > 0 And i <= NoOfCulverts Then
      For j As Short = i To NoOfCulverts - 1
        m_Culvert(j) = m_Culvert(j + 1)
      Next
      m_Culvert(NoOfCulverts) = Nothing
      ReDim Preserve m_Culvert(NoOfCulverts - 1)
      m_DataChanged = True
    End If
  End Sub
#End Region

#Region "XSection Add/Delete"

  ''' <summary>
  ''' Same growth rule as AddCulvert. The file parsers rely on it when they write straight into
  ''' XSection(NoOfXSections) after adding.
  ''' </summary>
  Public Sub AddXSection()
    ReDim Preserve m_XSection(NoOfXSections + 1)
    m_XSection(NoOfXSections) = New XSectionClass()
  End Sub

  ''' <summary>
  ''' Same shift-down rule as DeleteCulvert. Any index a caller kept for a later cross-section
  ''' refers to the next one after a delete.
  ''' </summary>
  Public Sub DeleteXSection(ByRef i As Short)
    If i > 0 And i <= NoOfXSections Then
      For j As Short = i To NoOfXSections - 1
        m_XSection(j) = m_XSection(j + 1)
      Next
      m_XSection(NoOfXSections) = Nothing
      ReDim Preserve m_XSection(NoOfXSections - 1)
      m_DataChanged = True
    End If
  End Sub
#End Region

#Region "XSection GENIO File"

  ''' <summary>
  ''' The first pass only decides the format. Blank lines are skipped, and if the first non-blank
  ''' line starts with "Cross Section Details" the whole file goes to Load_12D_XSections_file; any
  ''' other first line selects the GENIO passes below. Existing cross-sections are cleared before
  ''' either load and again after a failed one, so a failure leaves the project with none.
  ''' </summary>
  Public Sub LoadXSectionFile_GENIO(ByRef fname As String)
    Dim fileData As String
    Dim readError As Short
    Dim InFile As StreamReader = Nothing
    Dim MasterAlignment As String = ""
    InitializeXSections()
    Dim CrossSectionFile As Boolean
    Try
      InFile = New StreamReader(fname)
      CrossSectionFile = False
      readError = 0
      Do While readError = 0 And Not InFile.EndOfStream
        fileData = InFile.ReadLine.Trim()
        If fileData = " " _
        Or fileData = "" Then
          readError = 0
        ElseIf fileData Like "Cross Section Details*" Then
          CrossSectionFile = True
          Exit Do
        Else
          ' Setting 1 here only ends the sniffing loop; readError is reset to 0 before each later
          ' pass.
          readError = 1
        End If
      Loop
    Catch ex As Exception
      MessageBox.Show("Error in loading cross-section file: " & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    Finally
      ' Close the StreamReader object on exit
      If Not InFile Is Nothing Then
        InFile.Close()
        InFile = Nothing
      End If
    End Try

    If CrossSectionFile Then
      readError = 0
      Load_12D_XSections_file(fname, readError)
      If readError <> 0 Then
        MessageBox.Show("Error in loading Culvert Cross Sections file:" & vbCrLf & CStr(readError), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        InitializeXSections()
      End If
    Else
      ' In the second pass, header records starting "080,D" carry design strings and "080,E"
      ' existing-ground strings. Each header is followed by pairs of lines: three 23-character
      ' fixed-width fields for X, Y and Z, then a line whose first field is the offset across the
      ' section. Code 1 means an alignment mismatch or an exception; code 2 means a header whose
      ' sixth field is not 7705.
      Try
        InFile = New StreamReader(fname)
        readError = 0
        Do Until (readError > 0 Or InFile.EndOfStream())
          ' Read next line
          fileData = InFile.ReadLine.Trim()
          Dim DesignPoint As Short = 0
          If fileData Like "080,D*" Then
            DesignPoint = 1
          ElseIf fileData Like "080,E*" Then
            DesignPoint = 2
          End If
          If DesignPoint > 0 Then
            ' Once a section exists, every later string must name the same alignment. The
            ' comparison uses the four characters from index 9 of the header, so the header is
            ' assumed to have that column layout.
            If NoOfXSections > 0 And _
              MasterAlignment <> fileData.Substring(9, 4).Trim Then
              readError = 1
            Else
              ' Fields are split on commas: args(1) is the point label, args(2) the alignment,
              ' args(3) holds the end X coordinate as its second word and args(4) holds the end Y
              ' coordinate.
              Dim args() As String = fileData.Split(CChar(","))
              If args(5).Trim <> "7705" Then
                readError = 2
              Else
                ' get the cross-section label
                MasterAlignment = args(2).Trim

                Dim pointlabel As String = args(1).Trim
                ' Strings whose labels convert to the same number belong to the same
                ' cross-section. The number also ties the section to its master point in the third
                ' pass.
                Dim crosslab As Integer = CrossLabs(pointlabel)
                ' get the cross-section profile point location
                Dim x As String = GetArg(args(3), 2)
                ' The end coordinates are kept as absolute values because the point coordinates
                ' they are compared with are also made absolute.
                Dim xcoordx As Double = Math.Abs(CDbl(x.Trim))
                Dim xcoordy As Double = Math.Abs(CDbl(args(4).Trim))

                Dim i As Short
                Dim sectionFound As Boolean = False
                ' When no match is found, the For leaves i one past the last section, so i is
                ' reset to the index of the section just added.
                For i = 1 To NoOfXSections
                  If XSection(i).MasterPointNo = crosslab Then
                    sectionFound = True
                    Exit For
                  End If
                Next
                If Not sectionFound Then
                  AddXSection()
                  i = NoOfXSections
                  XSection(i).MasterPointNo = crosslab
                End If
                Dim point3 As Point3
                ' process the cross-section data
                fileData = InFile.ReadLine.Trim
                ' Replacing D with E lets Double.Parse read Fortran-style exponents; for example
                ' "1.2345D+02" becomes "1.2345E+02", which is 123.45. Only Z keeps its sign.
                point3.X = Math.Abs(Double.Parse(fileData.Substring(0, 23).Replace("D", "E")))
                point3.Y = Math.Abs(Double.Parse(fileData.Substring(23, 23).Replace("D", "E")))
                point3.Z = Double.Parse(fileData.Substring(46, 23).Replace("D", "E"))
                fileData = InFile.ReadLine.Trim()
                Dim pointOffset As Double = Double.Parse(fileData.Substring(0, 23).Replace("D", "E"))
                ' Points are read until either absolute coordinate equals the string's end
                ' coordinate, and that terminating point is read but not stored. If the lines run
                ' out first, ReadLine returns Nothing and the Trim call throws into the Catch,
                ' which sets code 1.
                Do While Not (point3.X = xcoordx) And Not (point3.Y = xcoordy)
                  If DesignPoint = 1 Then
                    XSection(i).AddDesignPoint()
                    ' Each point becomes a profile point, with the offset as X, zero as Y and the
                    ' level as Z.
                    XSection(i).DesignPoint(XSection(i).NoOfDesignPoints).X = pointOffset
                    XSection(i).DesignPoint(XSection(i).NoOfDesignPoints).Y = 0
                    XSection(i).DesignPoint(XSection(i).NoOfDesignPoints).Z = point3.Z
                  ElseIf DesignPoint = 2 Then
                    XSection(i).AddExistPoint()
                    XSection(i).ExistPoint(XSection(i).NoOfExistPoints).X = pointOffset
                    XSection(i).ExistPoint(XSection(i).NoOfExistPoints).Y = 0
                    XSection(i).ExistPoint(XSection(i).NoOfExistPoints).Z = point3.Z

                  End If
                  fileData = InFile.ReadLine.Trim
                  point3.X = Math.Abs(Double.Parse(fileData.Substring(0, 23).Replace("D", "E")))
                  point3.Y = Math.Abs(Double.Parse(fileData.Substring(23, 23).Replace("D", "E")))
                  point3.Z = Double.Parse(fileData.Substring(46, 23).Replace("D", "E"))
                  fileData = InFile.ReadLine.Trim()
                  pointOffset = Double.Parse(fileData.Substring(0, 23).Replace("D", "E"))
                Loop
              End If

            End If
          End If
        Loop
      Catch ex As Exception
        readError = 1
        MessageBox.Show("Error in loading cross-section file: " & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Finally
        ' Close the StreamReader object on exit
        If Not InFile Is Nothing Then
          InFile.Close()
          InFile = Nothing
        End If
      End Try

      'Second pass - look for the master points
      Try
        If readError = 0 Then
          InFile = New StreamReader(fname)
          Dim FoundMasters As Boolean = False
          Do While readError > 0 Or Not InFile.EndOfStream
            'Read in the next record and test whether it is a master point of the current chainage
            fileData = InFile.ReadLine.Trim
            If fileData Like "080," & MasterAlignment & "*" Then
              Dim args() As String = fileData.Split(CChar(","))
              If args(5).IndexOf("7706") >= 0 Then
                FoundMasters = True
                Dim masterALabel As String = GetArg(args(3), 2)
                Dim masterEndX As Double = Math.Abs(Double.Parse(masterALabel.Trim))
                Dim masterEndY As Double = Math.Abs(Double.Parse(args(4).Trim))

                'Get the master co-ordinates and chainage and bearing
                fileData = InFile.ReadLine.Trim
                Dim masterPt As Point3
                masterPt.X = Math.Abs(Double.Parse(fileData.Substring(0, 23).Replace("D", "E")))
                masterPt.Y = Math.Abs(Double.Parse(fileData.Substring(23, 23).Replace("D", "E")))
                masterPt.Z = Double.Parse(fileData.Substring(46, 23).Replace("D", "E"))
                fileData = InFile.ReadLine.Trim()
                Dim Chainagex As Double = Double.Parse(fileData.Substring(0, 23).Replace("D", "E"))
                Dim Bearingx As Double = Double.Parse(fileData.Substring(23, 23).Replace("D", "E"))

                'Set the master point for this chainage
                Dim CrossSectionNo As Short
                ' The n-th master point goes to the cross-section whose label number is n, so
                ' labels must count 1, 2, 3 along the master string. For example, the third master
                ' point goes to the section whose label converts to 3, and a master point with no
                ' matching section is skipped.
                Dim XSNoMaster As Short = 1
                Do While Not (masterPt.X = masterEndX) And Not (masterPt.Y = masterEndY)
                  For CrossSectionNo = 1 To NoOfXSections
                    If XSection(CrossSectionNo).MasterPointNo = XSNoMaster Then
                      ' The master point becomes the section's origin at its own level. Chainage
                      ' is kept as text with three decimals, so 1234.5 is stored as "1234.500",
                      ' the form FindXSection compares on. The bearing is stored as read, whereas
                      ' Get_Alignment converts its bearing from degrees to radians.
                      XSection(CrossSectionNo).MasterPoint.X = 0
                      XSection(CrossSectionNo).MasterPoint.Y = 0
                      XSection(CrossSectionNo).MasterPoint.Z = masterPt.Z
                      XSection(CrossSectionNo).MasterAlignment = MasterAlignment.Trim()
                      XSection(CrossSectionNo).Chainage = Format(Chainagex, "F3")
                      XSection(CrossSectionNo).Bearing = Bearingx
                      XSection(CrossSectionNo).CalculateDatumPoint()
                      Exit For
                    End If
                  Next

                  fileData = InFile.ReadLine.Trim
                  masterPt.X = Math.Abs(Double.Parse(fileData.Substring(0, 23).Replace("D", "E")))
                  masterPt.Y = Math.Abs(Double.Parse(fileData.Substring(23, 23).Replace("D", "E")))
                  masterPt.Z = Double.Parse(fileData.Substring(46, 23).Replace("D", "E"))
                  fileData = InFile.ReadLine.Trim()
                  Chainagex = Double.Parse(fileData.Substring(0, 23).Replace("D", "E"))
                  Bearingx = Double.Parse(fileData.Substring(23, 23).Replace("D", "E"))
                  XSNoMaster = CShort(XSNoMaster + 1)
                Loop
                ' Only the first matching master string is used.
                Exit Do
              End If
            End If
          Loop
          ' Code 3 means the file had no master string for this alignment.
          If Not FoundMasters Then
            readError = 3
          End If
        End If
      Catch ex As Exception
        readError = 1
        MessageBox.Show("Error in loading cross-section file: " & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Finally
        ' Close the StreamReader object on exit
        If Not InFile Is Nothing Then
          InFile.Close()
          InFile = Nothing
        End If
      End Try

      ' Any nonzero code discards every section loaded so far.
      If readError <> 0 Then
        MessageBox.Show("Error in loading GENIO file: " & vbCrLf & CStr(readError), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        InitializeXSections()
      End If

      ' Shoulder points are derived only after all points and master data are in place. After a
      ' failed load the count is zero, so this loop does nothing.
      For crosssectionindex As Short = 1 To NoOfXSections()
        XSection(crosssectionindex).GetShoulderPoints()
      Next

    End If

  End Sub

  ''' <summary>
  ''' The expected layout is a series of blocks, each made of a "Cross Section Details" line, an
  ''' alignment block read by Get_Alignment and a point block read by Get_XXSection. Blank lines
  ''' between blocks are skipped and any other line gives code 1. ErrInFile returns 0 on success, 1
  ''' for a bad layout or an exception, and 3 for a bad point line.
  ''' </summary>
  Private Sub Load_12D_XSections_file(ByRef fname As String, ByRef ErrInFile As Short)
    'This sub loads cross-sections from a text file
    'It assumes the cross-section has shoulder points and a s-group
    Trace.WriteLine("Enter Load_12d_Xsections_file")
    Dim fileData As String
    Dim inFile As StreamReader = Nothing

    InitializeXSections()
    Try
      inFile = New StreamReader(fname)
      ErrInFile = 0
      Do While ErrInFile = 0 And Not inFile.EndOfStream
        ' Read in the next line
        fileData = inFile.ReadLine.Trim()

        If fileData = " " _
        Or fileData = "" Then
          ' skip these lines

        ElseIf fileData Like "Cross Section Details*" Then

          'Add a new cross-section
          AddXSection()

          'Alignment details
          ErrInFile = Get_Alignment(inFile)
          ' Exit Sub inside the Try still runs the Finally, so the reader is closed on these early
          ' exits.
          If ErrInFile <> 0 Then Exit Sub

          'Cross-section data
          ErrInFile = Get_XXSection(inFile)
          If ErrInFile <> 0 Then Exit Sub

          'sets the batter slopes for the cross-section
          If XSection(NoOfXSections).NoOfDesignPoints >= 2 Then
            XSection(NoOfXSections).GetShoulderPoints()
            Dim rise As Double = XSection(NoOfXSections).DesignPoint(2).Z - XSection(NoOfXSections).DesignPoint(1).Z
            Dim run As Double = XSection(NoOfXSections).DesignPoint(2).X - XSection(NoOfXSections).DesignPoint(1).X
            Dim skewedRun As Double = run * Math.Cos((XSection(NoOfXSections).SkewNumber - 90) / 180 * Math.PI)
            ' A scaled run of 0.0001 or less leaves the slope unchanged. A slope that is then zero
            ' or negative becomes 0.5.
            If skewedRun > 0.0001 Then XSection(NoOfXSections).LeftBatterSlope = rise / skewedRun
            If XSection(NoOfXSections).LeftBatterSlope <= 0 Then XSection(NoOfXSections).LeftBatterSlope = 0.5

            'Set the right BatterSlope by the horizontal distance between the last two design points
            rise = XSection(NoOfXSections).DesignPoint(XSection(NoOfXSections).NoOfDesignPoints - 1).Z - XSection(NoOfXSections).DesignPoint(XSection(NoOfXSections).NoOfDesignPoints).Z
            run = XSection(NoOfXSections).DesignPoint(XSection(NoOfXSections).NoOfDesignPoints).X - XSection(NoOfXSections).DesignPoint(XSection(NoOfXSections).NoOfDesignPoints - 1).X
            skewedRun = run * Math.Cos((XSection(NoOfXSections).SkewNumber - 90) / 180 * Math.PI)
            If skewedRun > 0.0001 Then XSection(NoOfXSections).RightBatterSlope = rise / skewedRun
            If XSection(NoOfXSections).RightBatterSlope <= 0 Then XSection(NoOfXSections).RightBatterSlope = 0.5
          End If

          'Calculate the datum point
          XSection(NoOfXSections).CalculateDatumPoint()

        Else
          ' illegal data
          ErrInFile = 1
        End If 'fileData
      Loop
    Catch ex As Exception
      ErrInFile = 1
      MessageBox.Show("Error loading 12D cross-section file: " & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    Finally
      ' Close the StreamReader object on exit
      inFile.Close()
      inFile = Nothing
    End Try

  End Sub

  ''' <summary>
  ''' Returns 0 once one alignment data line has been read. Returns 1 when a non-blank line comes
  ''' before the "Alignment" header or when the data line has fewer than seven fields. Fields are
  ''' counted from the end, so the alignment name may itself contain several fields.
  ''' </summary>
  Private Function Get_Alignment(ByRef inFile As StreamReader) As Short
    'Get the alignment data for the cross-section
    Dim fileData As String
    Dim ErrInFile As Short

    ErrInFile = 0
    Do While ErrInFile = 0 And Not inFile.EndOfStream
      ' Read in the next line
      fileData = inFile.ReadLine.Trim()

      If fileData = " " _
      Or fileData = "" Then
        ' skip these lines

      ElseIf fileData Like "Alignment*" Then

        'legal data
        Do While ErrInFile = 0 And Not inFile.EndOfStream
          ' Read in the next line
          fileData = inFile.ReadLine.Trim

          If fileData = " " _
          Or fileData = "" Then
            ' skip these lines

          Else
            'get no. of args in the new cross-section file
            Dim noargs = GetNoOfArgs(fileData)
            If noargs < 7 Then
              'too few args for the current cross-section
              ErrInFile = 1
              Return ErrInFile
            End If

            'The chainage is the sixth argument from the end
            Dim chainageText = GetArg(fileData, CShort(noargs - 5))

            ' The name stops one character before the chainage text, which drops the separator.
            ' IndexOf finds the first occurrence of that text in the line.
            Dim chainagePos = fileData.IndexOf(chainageText)
            XSection(NoOfXSections).MasterAlignment = fileData.Substring(0, chainagePos - 1).Trim()
            Trace.WriteLine("xsection.masteralignment=" & XSection(NoOfXSections).MasterAlignment)
            Trace.WriteLine("In getAlignment NoOfXSections=" & CStr(NoOfXSections))
            XSection(NoOfXSections).Chainage = Format(CDbl(chainageText), "F3")
            Trace.WriteLine("xsection.chainage=" & XSection(NoOfXSections).Chainage)
            'GET SKEWNUMBER TO SKEWANGLE
            XSection(NoOfXSections).SkewNumber = CDbl(GetArg(fileData, CShort(noargs - 4)))
            Trace.WriteLine("xsection.skewnumber=" & CStr(XSection(NoOfXSections).SkewNumber))
            XSection(NoOfXSections).MasterPoint.X = CDbl(GetArg(fileData, CShort(noargs - 3)))
            XSection(NoOfXSections).MasterPoint.Y = CDbl(GetArg(fileData, CShort(noargs - 2)))
            XSection(NoOfXSections).MasterPoint.Z = CDbl(GetArg(fileData, CShort(noargs - 1)))
            ' The datum starts at the origin at the master level. Load_12D_XSections_file later
            ' calls CalculateDatumPoint once the points are in.
            XSection(NoOfXSections).DatumPoint.X = 0
            XSection(NoOfXSections).DatumPoint.Y = 0
            XSection(NoOfXSections).DatumPoint.Z = CDbl(GetArg(fileData, CShort(noargs - 1)))
            XSection(NoOfXSections).Bearing = CDbl(GetArg(fileData, noargs)) / 180 * Math.PI

            ' The line after the data line is read and discarded before returning.
            fileData = inFile.ReadLine.Trim
            Return ErrInFile
          End If
        Loop

      Else
        ' illegal data
        ErrInFile = 1
      End If 'fileData
    Loop

    Return ErrInFile
  End Function

  ''' <summary>
  ''' Returns 0 when the legend line starting "E = Existing Terrain" ends the point list, 1 for an
  ''' unexpected line at block level, and 3 for a point line without three fields or with an unknown
  ''' code. Point lines hold code, offset and level: E adds an existing-ground point, D a design
  ''' point and S a subgrade point, each with Y set to 0.
  ''' </summary>
  Private Function Get_XXSection(ByRef inFile As StreamReader) As Short

    'Get the points of the cross-section
    Dim fileData As String
    Dim ErrInFile As Short

    ErrInFile = 0
    Do While ErrInFile = 0 And Not inFile.EndOfStream
      ' Read in the next line
      fileData = inFile.ReadLine.Trim()

      If fileData = " " _
      Or fileData = "" Then
        ' skip these lines

      ElseIf fileData Like "Cross Section Data*" Then

        'legal data
        Do While ErrInFile = 0 And Not inFile.EndOfStream
          ' Read in the next line
          fileData = inFile.ReadLine.Trim

          If fileData = " " _
          Or fileData = "" Then
            ' skip these lines

          ElseIf fileData Like "Tin*" Then
            Do While Not inFile.EndOfStream
              ' Read in the next line
              fileData = inFile.ReadLine.Trim

              If fileData = " " _
              Or fileData = "" Then
                ' Skip line

              ElseIf fileData Like "E = Existing Terrain*" Then
                Return ErrInFile

              ElseIf GetNoOfArgs(fileData) <> 3 Then
                ErrInFile = 3
                Return ErrInFile

              ElseIf GetArg(fileData, 1) = "E" Then
                XSection(NoOfXSections).AddExistPoint()
                XSection(NoOfXSections).ExistPoint(XSection(NoOfXSections).NoOfExistPoints).X = CDbl(GetArg(fileData, 2))
                XSection(NoOfXSections).ExistPoint(XSection(NoOfXSections).NoOfExistPoints).Y = 0
                XSection(NoOfXSections).ExistPoint(XSection(NoOfXSections).NoOfExistPoints).Z = CDbl(GetArg(fileData, 3))

              ElseIf GetArg(fileData, 1) = "D" Then
                XSection(NoOfXSections).AddDesignPoint()
                XSection(NoOfXSections).DesignPoint(XSection(NoOfXSections).NoOfDesignPoints).X = CDbl(GetArg(fileData, 2))
                XSection(NoOfXSections).DesignPoint(XSection(NoOfXSections).NoOfDesignPoints).Y = 0
                XSection(NoOfXSections).DesignPoint(XSection(NoOfXSections).NoOfDesignPoints).Z = CDbl(GetArg(fileData, 3))

              ElseIf GetArg(fileData, 1) = "S" Then
                XSection(NoOfXSections).AddSubgradePoint()
                XSection(NoOfXSections).SubgradePoint(XSection(NoOfXSections).NoOfSubgradePoints).X = CDbl(GetArg(fileData, 2))
                XSection(NoOfXSections).SubgradePoint(XSection(NoOfXSections).NoOfSubgradePoints).Y = 0
                XSection(NoOfXSections).SubgradePoint(XSection(NoOfXSections).NoOfSubgradePoints).Z = CDbl(GetArg(fileData, 3))

              Else 'GetArg(FileData, 1) 
                ' An unknown code records 3, but reading continues. The next legend line returns
                ' the 3, and so does reaching the end of the file, because the outer loops then
                ' stop on the nonzero code.
                ErrInFile = 3
              End If
            Loop

          Else
            ' illegal data
            ErrInFile = 1
            Return ErrInFile
          End If
        Loop

      Else
        ' illegal data
        ErrInFile = 1
      End If 'fileData
    Loop

    Return ErrInFile
  End Function

#End Region
#Region "Project File IO"

  ''' <summary>
  ''' Builds the whole file text in memory and writes it in one go, after removing any existing
  ''' file. Filespec is updated before writing. The progress bar takes one step per culvert and one
  ''' per section. There is no Catch, so exceptions reach the caller after the Finally hides the bar
  ''' and restores the cursor.
  ''' </summary>
  Public Sub SaveToFile(ByRef fileName As String, ByRef progressbar As ToolStripProgressBar)
    Trace.WriteLine($"Enter CulvertProject.Save({fileName})")
    Cursor.Current = Cursors.WaitCursor
    If File.Exists(fileName) Then File.Delete(fileName)
    Filespec = fileName
    Dim i As Integer
    Dim j As Integer
    Dim EoL As String = NewLine

    progressbar.Value = 0
    progressbar.Maximum = CInt(NoOfCulverts + NoOfXSections)
    progressbar.Visible = True

    Dim projectData As New StringBuilder

    Try
      projectData.AppendLine("[General]")
      projectData.AppendFormat("{0}={1}{2}", GENERAL_NoOfCulverts, NoOfCulverts, EoL)
      projectData.AppendFormat("{0}={1}{2}", GENERAL_NoOfXSections, NoOfXSections, EoL)

      ' For one culvert with two trials the output is "[Culvert_1]", its data text,
      ' "TrialCurrent=…" and "NoofTrials=2". Then come "[Culvert_1_TRIAL_1]" and
      ' "[Culvert_1_TRIAL_2]", each followed by its hydraulics text.
      For i = 1 To NoOfCulverts
        projectData.AppendFormat("[" & SECTION_CULVERT & "{0}]{1}", i, EoL)
        projectData.Append(Culvert(CShort(i)).CulvertData.ToFileText)

        projectData.AppendFormat("{0}={1}{2}", CULVERT_TrialCurrent, Culvert(CShort(i)).Trial_Current, EoL)
        If Culvert(CShort(i)).NoOfCulvertHydraulics > 0 Then
          projectData.AppendFormat("{0}={1}{2}", CULVERT_NoOfTrials, Culvert(CShort(i)).NoOfCulvertHydraulics, EoL)

          For j = 1 To Culvert(CShort(i)).NoOfCulvertHydraulics
            projectData.AppendFormat("[{0}{1}{2}{3}]{4}", SECTION_CULVERT, i, SECTION_TRIAL, j, EoL)
            projectData.Append(Culvert(CShort(i)).CulvertHydraulics(CShort(j)).ToFileText)
          Next
        End If
        progressbar.Increment(1)
      Next i

      For i = 1 To NoOfXSections
        projectData.AppendFormat("[" & SECTION_XSECTION & "{0}]{1}", i, EoL)
        projectData.Append(XSection(i).ToFileText())
        progressbar.Increment(1)
      Next i

      Using sw As New StreamWriter(Filespec)
        sw.Write(projectData.ToString)
      End Using

    Finally
      progressbar.Visible = False
      Cursor.Current = Cursors.Default
    End Try
  End Sub

  ''' <summary>
  ''' If the file is missing, the current project is kept. Otherwise the project is cleared first,
  ''' and a file whose two counts sum to zero or less leaves it empty. Any exception clears the
  ''' project and Filespec again, so a partial load is never kept.
  ''' </summary>
  Public Sub LoadFromFile(ByRef fname As String,
                          ByRef stdSpec As StdSpecDataClass,
                          ByRef NonStdSpec As StdSpecDataClass,
                          ByVal progressBar As ToolStripProgressBar)

    Trace.WriteLine($"Enter CulvertProjectClass.LoadFromFile({fname})")

    If Not File.Exists(fname) Then Exit Sub

    Dim sectionName As String
    Dim culvertCount As Integer
    Dim noOfcrossSections As Integer
    Dim noOfTrials As Integer
    Dim i As Integer
    Dim j As Integer
    Dim iniFile As New UtilityFileClass(fname)

    Filespec = fname
    Initialize()
    Try
      'Get the number of culverts and cross-sections
      culvertCount = iniFile.GetInt(SECTION_GENERAL, GENERAL_NoOfCulverts, 0)
      noOfcrossSections = iniFile.GetInt(SECTION_GENERAL, GENERAL_NoOfXSections, 0)

      If culvertCount + noOfcrossSections <= 0 Then Exit Sub

      progressBar.Value = 0

      progressBar.Maximum = culvertCount + noOfcrossSections
      progressBar.Visible = True

      'Culverts
      For i = 1 To culvertCount
        'Make the INI file section name
        sectionName = SECTION_CULVERT & CStr(i)

        'Make or add a culvert
        AddCulvert()

        'Read in the culvert data
        Culvert(CShort(i)).CulvertData.LoadFromFile(iniFile, sectionName, stdSpec, NonStdSpec)
        Culvert(CShort(i)).Trial_Current = CShort(iniFile.GetString(sectionName, CULVERT_TrialCurrent, "0"))

        'get the number of trials
        noOfTrials = CShort(iniFile.GetString(sectionName, CULVERT_NoOfTrials, "0"))
        For j = 1 To noOfTrials
          'Make the INI file section name
          sectionName = String.Format("{0}{1}{2}{3}", SECTION_CULVERT, i, SECTION_TRIAL, j)

          'Make the Hydraulics object
          Culvert(CShort(i)).AddCulvertHydraulics()
          Trace.WriteLine("culvert hydraulics=" & CStr(i))
          'Read in the hydraulics
          Culvert(CShort(i)).CulvertHydraulics(CShort(j)).LoadFromFile(iniFile, sectionName, stdSpec, NonStdSpec)
        Next

        progressBar.Increment(1)
      Next

      'XSections
      noOfcrossSections = iniFile.GetInt(SECTION_GENERAL, GENERAL_NoOfXSections, 0)

      InitXSections()
      'Fill the cross-section array
      For i = 1 To noOfcrossSections
        'Make a cross-section
        AddXSection()

        'Make the INI file section name
        sectionName = String.Format("{0}{1}", SECTION_XSECTION, i)
        XSection(i).LoadFromFile(iniFile, sectionName)
        ' Datum points are recomputed from the loaded values rather than read from the file.
        XSection(i).CalculateDatumPoint()
        progressBar.Increment(1)
      Next
      ' This runs last because it matches culvert chainages against the sections just loaded.
      CheckAlignments()
    Catch ex As Exception
      Initialize()
      Filespec = Nothing
      MessageBox.Show("Error in loading Culvert project file: " & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    Finally
      progressBar.Visible = False
    End Try

  End Sub

  ''' <summary>
  ''' For each culvert whose alignment is "-1", takes the alignment of the first section whose
  ''' chainage is within 0.001. For example, a culvert at "250.0005" matches a section at "250.000".
  ''' A non-numeric chainage or no match clears the alignment to "", and other alignments are left
  ''' as they are.
  ''' </summary>
  Public Sub CheckAlignments()
    'Check for culvert alignments = "-1" and search the cross-sections for a matching chainage
    'Alignments not found in the cross-sections are cleared
    Dim alignmentFound As Boolean = False
    For i As Short = 1 To NoOfCulverts
      With Culvert(i).CulvertData
        If .DataMasterAlignment = "-1" Then
          alignmentFound = False
          If IsNumeric(.Chainage) Then
            For j As Short = 1 To NoOfXSections
              If Math.Abs(CDbl(.Chainage) - CDbl(XSection(j).Chainage)) < 0.001 Then
                .DataMasterAlignment = XSection(j).MasterAlignment
                alignmentFound = True
                Exit For
              End If
            Next
          End If
          If Not alignmentFound Then
            .DataMasterAlignment = ""
          End If
        End If
      End With
    Next
  End Sub

#End Region

#Region "Properties"

  ''' <summary>
  ''' This is the array's upper bound, so slot 0 is not counted and an empty project reports 0.
  ''' </summary>
  Public ReadOnly Property NoOfCulverts() As Short
    Get
      Return CType(UBound(m_Culvert), Short)
    End Get
  End Property

  ''' <summary>
  ''' Out-of-range indexes, including 0, read as Nothing, and writes to them are ignored.
  ''' </summary>
  Default Public Property Culvert(ByVal i As Short) As CulvertClass
    Get
      If i > 0 And i <= NoOfCulverts Then
        Return m_Culvert(i)
      End If
      Return Nothing
    End Get
    Set(value As CulvertClass)
      If i > 0 And i <= NoOfCulverts Then
        m_Culvert(i) = value
      End If
    End Set
  End Property
  ''' <summary>
  ''' The callers' name for Culvert.
  ''' </summary>
  Public ReadOnly Property Item(ByVal i As Short) As CulvertClass
    Get
      Return Culvert(i)
    End Get
  End Property

  Public Property DataChanged() As Boolean
    Get
      Return m_DataChanged
    End Get
    Set(ByVal Value As Boolean)
      m_DataChanged = Value
    End Set
  End Property

  Public Property HydraulicsDataChanged() As Boolean
    Get
      Return m_HydraulicsDataChanged
    End Get
    Set(Value As Boolean)
      m_HydraulicsDataChanged = Value
    End Set
  End Property

  Public ReadOnly Property NoOfXSections() As Short
    Get
      Return CType(UBound(m_XSection), Short)
    End Get
  End Property

  ''' <summary>
  ''' Returns the live array rather than a copy. Callers index it without bounds checks, slot 0 is
  ''' Nothing, and writing an element changes the project.
  ''' </summary>
  Public ReadOnly Property XSection() As XSectionClass()
    Get
      Return m_XSection
    End Get
  End Property

  ''' <summary>
  ''' Set only inside this class, by SaveToFile and LoadFromFile.
  ''' </summary>
  Public Property Filespec As String
    Get
      Return m_FileSpec
    End Get
    Private Set(value As String)
      m_FileSpec = value
    End Set
  End Property

#End Region

  ''' <summary>
  ''' Builds a regression workbook next to the project. The Control sheet holds the current schedule
  ''' values, and the protected Test sheet holds the same values plus hidden formulas reading
  ''' Control, so any differing cell is highlighted. ReplaceTestSheet later rewrites only Test, so
  ''' Control keeps the values captured here. The method returns early if the user declines to
  ''' overwrite or the file is in use, and only COMException is caught.
  ''' </summary>
  <EnvironmentPermission(SecurityAction.LinkDemand, Unrestricted:=True)>
  Public Sub MakeTestWorkbook()
    Dim missingValue = Missing.Value
    Dim rowc As Integer = 1
    ' Every ".cpj" in the path, in any case, is replaced, so "Road.cpj" becomes "Road_Test.xls".
    Dim testworkbook As String = Replace(Filespec, ".cpj", "_Test.xls", Compare:=CompareMethod.Text)
    If File.Exists(testworkbook) Then
      If MessageBox.Show("A regression test workbook already exists for this project. Do you want to replace it?",
                         "Culvert",
                         MessageBoxButtons.YesNo,
                         MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
    End If
    If FileInUse(testworkbook) Then
      MessageBox.Show(String.Format("The workbook is in use. Please close the workbook and try again." & vbLf & vbLf & "Workbook:" & vbLf & "{0}", testworkbook),
                      "Culvert",
                      MessageBoxButtons.OK,
                      MessageBoxIcon.Warning)
      Exit Sub
    End If
    Cursor.Current = Cursors.WaitCursor
    Try
      Dim oOXL As New Microsoft.Office.Interop.Excel.Application
      Try
        With oOXL
          .ScreenUpdating = False
          .Visible = False
        End With

        Dim oWB As Workbook = oOXL.Workbooks.Add("workbook")

        ' Sheets are trimmed to one and then topped up to two, so exactly two worksheets exist
        ' whatever the new workbook starts with.
        While oWB.Sheets.Count > 1
          oWB.Sheets(oWB.Sheets.Count - 1).Delete()
        End While
        While oWB.Sheets.Count < 2
          oWB.Sheets.Add(missingValue, missingValue, 1, Microsoft.Office.Interop.Excel.XlSheetType.xlWorksheet)
        End While

        Dim testWs As Worksheet = CType(oWB.Sheets(1), Microsoft.Office.Interop.Excel.Worksheet)
        ' The sheets are named before export because the Test sheet's formulas build the Control
        ' sheet's name from the Test sheet's own name.
        testWs.Name = "Test"
        Dim controlWs As Worksheet = CType(oWB.Sheets(2), Microsoft.Office.Interop.Excel.Worksheet)
        controlWs.Name = "Control"

        'Create the test sheet
        'This sheet does the quantity calculations 
        ExportToWorksheet(testWs, True)

        'Create the control sheet
        'This holds the values to compare the test sheet against
        ExportToWorksheet(controlWs, False)

        CType(oOXL.Sheets(1), _Worksheet).Activate()
        oWB.SaveAs(testworkbook, missingValue, missingValue, missingValue, False, False, XlSaveAsAccessMode.xlNoChange, missingValue, missingValue, missingValue, missingValue, missingValue)
        ' Excel is shown and handed to the user only after saving. UserControl keeps Excel open
        ' once this code releases its references.
        With oOXL
          .ScreenUpdating = True
          .Visible = True
          .UserControl = True
        End With

        'Release Excel objects from memory
        ReleaseExcelResources(oOXL, False)

      Catch ex As COMException
        'Release Excel objects from memory on exit
        ReleaseExcelResources(oOXL, True)
        ShowExceptionMessage(ex,
                             "Make Test Workbook Failed.",
                             String.Format("Workbook: {0}", testworkbook))
      End Try

    Finally
      Cursor.Current = Cursors.Default
    End Try

  End Sub

  ''' <summary>
  ''' Rewrites only the Test sheet of an existing workbook, with current values and fresh formulas
  ''' reading Control. Control still holds the values stored when the workbook was made, so
  ''' highlighted cells show what has changed since then.
  ''' </summary>
  <EnvironmentPermission(SecurityAction.LinkDemand, Unrestricted:=True)>
  Public Sub ReplaceTestSheet()
    Dim missingValue = Missing.Value
    Dim testworkbook As String = Replace(Filespec, ".cpj", "_Test.xls", Compare:=CompareMethod.Text)

    If Not File.Exists(testworkbook) Then
      MessageBox.Show("A test workbook for this project does not exist. Please make a test workbook first.", "Culvert", MessageBoxButtons.OK, MessageBoxIcon.Warning)
      Exit Sub
    End If

    If FileInUse(testworkbook) Then
      MessageBox.Show(String.Format("The workbook is in use. Please close the workbook and try again." & vbLf & vbLf & "Workbook:" & vbLf & "{0}", testworkbook),
                      "Culvert",
                      MessageBoxButtons.OK,
                      MessageBoxIcon.Warning)
      Exit Sub
    End If

    Cursor.Current = Cursors.WaitCursor
    Try
      'Open a new instance of Excel
      Dim oOXL As New Microsoft.Office.Interop.Excel.Application

      Try
        'Load the test workbook
        Dim oWB As Workbook = oOXL.Workbooks.Open(testworkbook, 2, False, missingValue, m_ExcelPassword, m_ExcelPassword, True, missingValue, missingValue, True, missingValue, missingValue, False, missingValue, missingValue)

        'Clear the test sheet
        With oOXL
          .ScreenUpdating = False
          .Visible = False
        End With
        Dim testWs As Worksheet = CType(oWB.Sheets("Test"), Microsoft.Office.Interop.Excel.Worksheet)
        ' ExportToWorksheet protected this sheet, so it must be unprotected before its cells can
        ' be deleted.
        testWs.Unprotect(m_ExcelPassword)
        ' Deleting with shift up removes the old values, formulas and cell formats before the
        ' export writes them again.
        testWs.UsedRange.Delete(XlDeleteShiftDirection.xlShiftUp)

        'Create the test sheet
        'This sheet does the quantity calculations 
        ExportToWorksheet(testWs, True)

        CType(oOXL.Sheets(1), _Worksheet).Activate()
        oWB.Save()

        With oOXL
          .ScreenUpdating = True
          .Visible = True
          .UserControl = True
        End With

        ReleaseExcelResources(oOXL, False)
      Catch ex As COMException
        'Release Excel objects from memory
        ReleaseExcelResources(oOXL, True)
        ShowExceptionMessage(ex,
                             "Replace Test Sheets Failed",
                             String.Format("Workbook: {0}", testworkbook))
      End Try

    Finally
      Cursor.Current = Cursors.Default
    End Try

  End Sub

  ''' <summary>
  ''' FormatConditions.Add is called through reflection so that unused optional arguments can be
  ''' passed as Type.Missing. This variant adds a formula-based condition.
  ''' </summary>
  Private Shared Function AddConditionExpression(ByVal range As Microsoft.Office.Interop.Excel.Range, ByVal formula As String) As Microsoft.Office.Interop.Excel.FormatCondition
    Return CType(range.FormatConditions.GetType().InvokeMember("Add", BindingFlags.InvokeMethod, Nothing, range.FormatConditions, New Object() {Microsoft.Office.Interop.Excel.XlFormatConditionType.xlExpression, System.Type.Missing, formula}), Microsoft.Office.Interop.Excel.FormatCondition)
  End Function

  ''' <summary>
  ''' Adds a cell-value condition that compares each cell with the formula using the given operator.
  ''' ExportToWorksheet uses it with xlNotEqual.
  ''' </summary>
  Private Shared Function AddConditionValue(ByVal range As Microsoft.Office.Interop.Excel.Range, ByVal conditionOperator As XlFormatConditionOperator, ByVal formula As String) As Microsoft.Office.Interop.Excel.FormatCondition
    Return CType(range.FormatConditions.GetType().InvokeMember("Add", BindingFlags.InvokeMethod, Nothing, range.FormatConditions, New Object() {Microsoft.Office.Interop.Excel.XlFormatConditionType.xlCellValue, conditionOperator, formula}), Microsoft.Office.Interop.Excel.FormatCondition)
  End Function

  ''' <summary>
  ''' Groups a schedule's end reinforcement sets by fabric name and sums their quantities. It then
  ''' writes the names into f and the matching quantities into r, one per line and in step. Each
  ''' entry is placed in front, so names come out in reverse order of first appearance, with any
  ''' text the caller passed following after them.
  ''' </summary>
  Public Sub CompactEndReoData(ByRef schedule As CulvertScheduleClass, ByRef r As String, ByRef f As String)
    Dim ChNo As Short
    Dim j As Short
    Dim reoquant(0 To 0) As Double
    Dim fabrictype(0 To 0) As String
    Dim isInBase As Boolean

    For ChNo = 1 To schedule.NoOfEndReoSets
      isInBase = False
      ' Slot 0 is never used, so the search starts at 1 and is skipped while the list is still
      ' empty.
      For j = 1 To UBound(fabrictype)
        If fabrictype(j) = schedule.EndFabric(ChNo) Then
          isInBase = True
          Exit For
        End If
      Next

      If isInBase Then
        reoquant(j) = schedule.EndReo(ChNo) + reoquant(j)
      Else
        j = UBound(fabrictype)
        ReDim Preserve fabrictype(j + 1)
        fabrictype(j + 1) = schedule.EndFabric(ChNo)
        ReDim Preserve reoquant(j + 1)
        reoquant(j + 1) = schedule.EndReo(ChNo)
      End If
    Next

    ' Example: sets (FabA 2.0), (FabB 1.5) and (FabA 0.5) total FabA 2.5 and FabB 1.5. That gives
    ' f = "FabB" LF "FabA" and r = "1.5" LF "2.5"; zero totals are left out and Trim removes the
    ' trailing line feed.
    For ChNo = 1 To UBound(fabrictype)
      If reoquant(ChNo) > 0.0 Then
        f = fabrictype(ChNo) & vbLf & f
        r = Format(reoquant(ChNo), "F1") & vbLf & r
      End If
    Next
    f = f.Trim
    r = r.Trim

    ' When nonzero, the extra fabric and its quantity are appended as the last line.
    If schedule.EndFabric82 > 0.0# Then
      f += vbLf & schedule.FabricExtra
      r += vbLf & Format(schedule.EndFabric82, "F1")
    End If
  End Sub

  ''' <summary>
  ''' Totals reinforcement across every culvert into one display string. End sets and base fabric
  ''' are merged by name: a name already in a slot adds to that slot, and a new name gets a new slot
  ''' at the end. Precast culverts also add their anchor bar count.
  ''' </summary>
  Public Function GetTotalFabricData() As String
    Dim FabricStr As String = ""
    Dim ChNo As Integer
    Dim j As Integer
    Dim reoquant(2) As Double
    Dim NoOfAnchorbars As Integer = 0
    Dim reotype(2) As String
    reoquant(1) = 0
    reoquant(2) = 0
    Dim isInBase As Boolean
    Dim schedule As CulvertScheduleClass
    For cu As Integer = 0 To NoOfCulverts - 1
      schedule = Culvert(CShort(cu + 1)).CulvertSchedule

      ' Slots 1 and 2 are relabelled with each culvert's main and extra fabric names, while their
      ' quantities keep adding up across culverts.
      reotype(1) = schedule.FabricMain
      If schedule.Description.Contains("PRECAST") Then
        NoOfAnchorbars += schedule.PrecastEndsAnchorBarsNo
      End If
      reotype(2) = schedule.FabricExtra
      reoquant(1) = reoquant(1) + schedule.CSPIPEndReo + schedule.ApronReo
      reoquant(2) = reoquant(2) + schedule.EndFabric82

      'Base/Ends splitting reo
      For ChNo = 1 To schedule.NoOfEndReoSets

        'search for base fabric already entered
        isInBase = False
        For j = 1 To UBound(reotype)
          If reotype(j) = schedule.EndFabric(CShort(ChNo)) Then
            isInBase = True
            Exit For
          End If
        Next

        'if already in the array, add the quantity,
        'if not, add a new array item for that reo type and add the quanity
        If isInBase Then
          reoquant(j) = schedule.EndReo(CShort(ChNo)) + reoquant(j)
        Else
          j = UBound(reotype)
          ReDim Preserve reotype(j + 1)
          reotype(j + 1) = schedule.EndFabric(CShort(ChNo))
          ReDim Preserve reoquant(j + 1)
          reoquant(j + 1) = schedule.EndReo(CShort(ChNo))
        End If
      Next ChNo
      isInBase = False

      'search for base fabric already entered
      For j = 1 To UBound(reotype)
        If reotype(j) = schedule.BaseFabric Then
          isInBase = True
          Exit For
        End If
      Next

      'if already in the array, add the quantity
      'if not, add a new array item for that reo type and add the quanity
      If isInBase Then
        reoquant(j) = schedule.BaseReo + reoquant(j)
      Else
        j = UBound(reotype)
        ReDim Preserve reotype(j + 1)
        reotype(j + 1) = schedule.BaseFabric
        ReDim Preserve reoquant(j + 1)
        reoquant(j + 1) = schedule.BaseReo
      End If
    Next
    ' Output runs from the highest slot down and skips zero quantities. For example, slots (FabA
    ' 10.0, FabB 0, FabC 3.5) give "3.5 / FabC     10.0 / FabA     ".
    For ChNo = UBound(reotype) To 1 Step -1
      If reoquant(ChNo) > 0.0# Then
        FabricStr += Format(reoquant(ChNo), "F1") & " / " & reotype(ChNo) & "     "
      End If
    Next

    ' With no nonzero quantity the string is "0     ".
    If String.IsNullOrEmpty(FabricStr) Then FabricStr = "0     "
    If NoOfAnchorbars > 0 Then
      FabricStr += "Total number of anchor bars in Precast ends " & NoOfAnchorbars.ToString & "     "
    End If
    Return FabricStr
  End Function

  ''' <summary>
  ''' Adds one row per culvert, in culvert order. Constraints are off while filling and restored in
  ''' the Finally, where the DataSet checks every row and can throw a ConstraintException.
  ''' </summary>
  Public Sub PopulateDrainageScheduleTable(ByVal dataset As DsDrainageSchedule)
    dataset.EnforceConstraints = False
    Try
      Dim table As System.Data.DataTable = dataset.Tables("DrainageSchedule")
      For CulvertNo As Short = 0 To NoOfCulverts - 1

        Dim row As DataRow = table.NewRow()
        Dim FabricStr As String = ""
        Dim BaseReo As String = ""

        Dim schedule As CulvertScheduleClass = Culvert(CShort(CulvertNo + 1)).CulvertSchedule
        row("CulvertNo") = schedule.CulvertTag
        row("Chainage") = schedule.Chainage
        ' Line feeds alone are the break form used inside Excel cells.
        row("DrainageStructure") = schedule.Description.Replace(vbCrLf, vbLf)
        row("Skew") = schedule.SkewAngle
        row("WingType") = schedule.WingType
        ' Precast culverts show "-" for wing lengths and take end concrete from the precast
        ' headwall volume, leaving EndRConc unset.
        If schedule.Description.Contains("PRECAST") Then
          row("W1Len") = "-"
          row("W2Len") = "-"
        Else
          ' Left and right lengths go on two lines and are written only when either is nonzero;
          ' for example 2.5 and 0 give "2.5" LF "0.0".
          If schedule.w1len <> 0 Or schedule.RightW1Len <> 0 Then
            row("W1Len") = Format(schedule.w1len, "F1") & vbLf & Format(schedule.RightW1Len, "F1")
          End If
          If schedule.w2len <> 0 Or schedule.RightW2Len <> 0 Then
            row("W2Len") = Format(schedule.w2len, "F1") & vbLf & Format(schedule.RightW2Len, "F1")
          End If
        End If

        If schedule.Description.Contains("PRECAST") Then
          row("EndUConc") = schedule.PrecastEndsHWextVol
        Else
          row("EndUConc") = schedule.EndConc_UnReinforced
          row("EndRConc") = schedule.EndConc_Reinforced
        End If

        ' Both strings start empty, so the cells hold only this culvert's compacted end
        ' reinforcement.
        CompactEndReoData(Culvert(CShort(CulvertNo + 1)).CulvertSchedule, BaseReo, FabricStr)
        row("EndReo") = BaseReo
        row("EndFabric") = FabricStr
        row("BaseConc") = schedule.BaseConc
        row("BaseN16") = schedule.BaseReo
        row("BaseN12") = schedule.BaseSecReoLength
        row("BaseNibLen") = schedule.BaseNibLen
        row("BaseNibNum") = schedule.BaseNibNo
        row("ApronRock") = schedule.ApronRock
        row("ApronMattArea") = schedule.ApronMattArea
        ' For example, a thickness of 0.15 is written as 150.
        row("ApronMattThick") = schedule.ApronMattThick * 1000 'mm
        row("ApronReo") = schedule.ApronReo
        row("ApronConc") = schedule.ApronConc
        row("ApronFabric") = schedule.ApronFabric
        row("ApronUnReoConc") = schedule.ApronUnReoConc
        row("CutOffWalls") = schedule.CutOffWalls
        row("ExcavCulvert") = schedule.CulvertExcav
        row("ExcavEnds") = schedule.EndsExcav
        row("OLM") = schedule.OLM
        row("FBM") = schedule.FBM
        row("BHM") = schedule.BHM
        row("BSP") = schedule.BSP
        row("NoOfFines") = schedule.nFines
        row("ReoMass") = schedule.ReoMass
        row("Remarks") = schedule.Remarks

        table.Rows.Add(row)
        schedule = Nothing
      Next
    Finally
      dataset.EnforceConstraints = True
    End Try

  End Sub

  ''' <summary>
  ''' With N table columns, writes the headers in row 1 and one data row per culvert from row 2. For
  ''' a test sheet it leaves column N+1 blank and adds a mirror block in columns N+2 to 2N+1 whose
  ''' formulas read the Control sheet. It then highlights each data cell that differs from its
  ''' mirror, hides the mirror and protects the sheet. Returns N.
  ''' </summary>
  <EnvironmentPermission(SecurityAction.LinkDemand, Unrestricted:=True)>
  Private Function ExportToWorksheet(ByVal sheet As Worksheet,
                                     ByVal isTestSheet As Boolean) As Integer

    Dim rowc As Integer = 1 'row counter
    Dim colc As Integer = 0 'column counter
    Dim firstDataColumn As Integer = 0 'column counter
    Dim firstControlColumn As Integer = 0 'column counter
    Dim lastControlColumn As Integer = 0 'column counter

    Dim missingValue = Missing.Value ' missing object in interop calls
    Dim drainageSchedule As New DsDrainageSchedule
    Dim scheduleTable As DsDrainageSchedule.DrainageScheduleDataTable

    PopulateDrainageScheduleTable(drainageSchedule)
    scheduleTable = CType(drainageSchedule.Tables("DrainageSchedule"), DsDrainageSchedule.DrainageScheduleDataTable)

    For Each col As DataColumn In scheduleTable.Columns
      colc += 1
      With CType(sheet.Cells(1, colc), Range)
        .WrapText = False
        .Value2 = col.ColumnName
      End With
    Next

    ' N, the number of data columns, anchors all the later column arithmetic.
    firstControlColumn = colc

    'Create the data rows
    For ir As Integer = 0 To scheduleTable.Rows.Count - 1
      colc = 0
      rowc += 1

      For jc As Integer = 0 To scheduleTable.Columns.Count - 1
        Dim dt As Object = scheduleTable.Rows(ir).Item(jc)
        colc += 1
        With CType(sheet.Cells(rowc, colc), Range)
          .Value2 = dt
        End With
      Next
    Next

    If isTestSheet Then
      'Name of the control sheet
      Dim controlSheet As String = sheet.Name.Replace("Test", "Control")
      Dim Formula As String = ""

      'Create references in the test sheet to the control sheet
      rowc = 1
      For ir As Integer = 0 To scheduleTable.Rows.Count - 1
        ' colc starts at N+1 and is bumped before use, so the first formula goes in column N+2 and
        ' reads column 1 of Control. With N = 30, cell AF2 holds ='Control'!R2C1.
        colc = firstControlColumn + 1
        rowc += 1
        For jc As Integer = 0 To scheduleTable.Columns.Count - 1
          colc += 1
          Formula = $"= '{controlSheet}'!R{rowc}C{colc - firstControlColumn - 1}"
          With CType(sheet.Cells(rowc, colc), Range)
            .FormulaR1C1 = Formula
          End With
        Next
      Next

      'Create the conditional formats in the test sheet
      rowc = 1
      Dim rng As Microsoft.Office.Interop.Excel.Range = Nothing
      Dim fc As FormatCondition = Nothing
      For ir As Integer = 0 To scheduleTable.Rows.Count - 1
        colc = 0
        rowc += 1
        For jc As Integer = 0 To scheduleTable.Columns.Count - 1
          colc += 1
          ' The data cell in column c is compared with its mirror in column c+N+1; with N = 30, A2
          ' is compared with AF2.
          Formula = $"= R{rowc}C{colc + firstControlColumn + 1}"
          rng = CType(sheet.Cells(rowc, colc), Microsoft.Office.Interop.Excel.Range)
          fc = AddConditionValue(rng, XlFormatConditionOperator.xlNotEqual, Formula)
          fc.Interior.ColorIndex = 38
        Next
      Next

      'Hide the control columns in the test sheet
      Dim controlColumns As Microsoft.Office.Interop.Excel.Range = CType(sheet.Range(sheet.Cells(1, firstControlColumn + 2), sheet.Cells(rowc, firstControlColumn + colc + 1)), Microsoft.Office.Interop.Excel.Range)
      controlColumns.EntireColumn.Hidden = True
    End If

    'Format the header row
    Dim sourcerange As Microsoft.Office.Interop.Excel.Range = CType(sheet.Range(sheet.Cells(1, 1), sheet.Cells(1, firstControlColumn)), Microsoft.Office.Interop.Excel.Range)
    sourcerange.Cells.Interior.ColorIndex = 44
    sourcerange.Cells.Font.ColorIndex = 11
    sourcerange.Borders.ColorIndex = 11
    sourcerange.Borders.LineStyle = XlLineStyle.xlContinuous
    sourcerange.HorizontalAlignment = XlHAlign.xlHAlignCenter
    sourcerange.VerticalAlignment = XlVAlign.xlVAlignTop

    'Autofit columns and rows
    sourcerange = CType(sheet.Range(sheet.Cells(1, 1), sheet.Cells(rowc, firstControlColumn)), Microsoft.Office.Interop.Excel.Range)
    sourcerange.EntireColumn.AutoFit()
    sourcerange.EntireRow.AutoFit()

    Dim oOXL As Microsoft.Office.Interop.Excel.Application = CType(sheet.Application, Microsoft.Office.Interop.Excel.Application)
    Dim objActiveWindow As Window = oOXL.ActiveWindow

    'Select the sheet to select the view
    CType(sheet, _Worksheet).Activate()

    ' Selecting A2 before freezing keeps the header row visible while scrolling.
    sheet.Range("A2", missingValue).Select()
    objActiveWindow.FreezePanes = True

    ' Only the Test sheet is protected; Control stays editable.
    If isTestSheet Then
      sheet.Protect(m_ExcelPassword, missingValue, missingValue, missingValue, missingValue, missingValue, missingValue, missingValue,
                    missingValue, missingValue, missingValue, missingValue, missingValue, missingValue, missingValue, missingValue)
    End If
    'Release the application object
    If Marshal.IsComObject(oOXL) Then Marshal.ReleaseComObject(oOXL)
    Return firstControlColumn
  End Function

  ''' <summary>
  ''' The cross-section of culvert n: the one on its alignment at its chainage, else Nothing.
  ''' </summary>
  Public Function FindXSection(ByVal n As Short) As XSectionClass
    ' An out-of-range n returns Nothing before Culvert is read. Chainage is matched on exact text,
    ' unlike the 0.001 tolerance in CheckAlignments, so both sides must use the three-decimal form
    ' the loaders write.
    If n < 1 Or n > NoOfCulverts Then Return Nothing
    With Culvert(n).CulvertData
      For i As Short = 1 To NoOfXSections
        If Trim(XSection(i).MasterAlignment) = Trim(.DataMasterAlignment) And XSection(i).Chainage = .Chainage Then Return XSection(i)
      Next
    End With
    Return Nothing
  End Function

End Class

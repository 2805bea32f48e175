' Holds one cross-section: a master point, design, subgrade and existing profiles, a datum point
' and two shoulder points, and turns them into drawing lines. Each profile is a 1-based PointClass
' array whose element 0 is a placeholder, so UBound is the point count; the Add and Remove subs
' grow, shrink and compact these arrays. LoadFromFile fills the object from one file section, then
' derives the shoulders from the design profile and the datum point from the existing profile, in
' that order; ToFileText writes the same keys back. The Get...EdgeList functions read the profiles
' as datum-relative offsets and absolute heights and build EdgeListClass line sets using colours
' and line styles from Options.
Imports CulvertLibrary

Public Class XSectionClass
    '--
    '-- Ini file sectionnames, item names for Master Cross-sections
    '--
    Const XSECTION_MasterPointNo As String = "Master_Point_Number"
    Const XSECTION_MasterPoint As String = "Master_Point"
    Const XSECTION_MasterAlignment As String = "Master_Alignment"
    Const XSECTION_Chainage As String = "Chainage"
    Const XSECTION_Bearing As String = "Bearing"
    Const XSECTION_SkewNumber As String = "SkewNumber"
    Const XSECTION_LeftBatterslope As String = "LeftBatterslope"
    Const XSECTION_RightBatterslope As String = "RightBatterslope"
    Const XSECTION_DatumOffset As String = "Datum_Offset"
    Const XSECTION_DatumHeight As String = "Datum_Height"
    Const XSECTION_NoOfPoints_DesignProfile As String = "NoOfPoints_DesignProfile"
    Const XSECTION_NoOfPoints_SubgradeProfile As String = "NoOfPoints_SubgradeProfile"
    Const XSECTION_NoOfPoints_ExistingProfile As String = "NoOfPoints_ExistingProfile"
    ''' <summary>
    ''' The three ..._Point_ keys are prefixes: ToFileText and LoadFromFile append a 1-based index,
    ''' so the third design point is stored under DesignProfile_Point_3.
    ''' </summary>
    Const XSECTION_DesignProfilePoint As String = "DesignProfile_Point_"
    Const XSECTION_SubgradeProfilePoint As String = "SubgradeProfile_Point_"
    Const XSECTION_ExistingProfilePoint As String = "ExistingProfile_Point_"

    Private m_MasterAlignment As String
    ''' <summary>
    ''' Copied by CopyDataTo and exposed as Masterindex; neither ToFileText nor LoadFromFile touches
    ''' it.
    ''' </summary>
    Private m_MasterIndex As Int16
    Private m_MasterPointNo As Integer
    ''' <summary>
    ''' Filled from the Master_Point key as X Y Z; its Z is the height CalculateDatumPoint starts
    ''' its search from.
    ''' </summary>
    Private m_MasterPoint As PointClass
    Private m_Chainage As String
    Private m_SkewNumber As Double
    Private m_Bearing As Double                                 '--The bearing of the cross section at the master blockline point
    Private m_LeftBatterSlope As Double
    Private m_RightBatterSlope As Double
    ''' <summary>
    ''' Profile arrays are 1-based: element 0 is a placeholder PointClass set up by Initialize, so
    ''' UBound gives the point count and an empty profile has UBound 0. Offsets are taken from each
    ''' point's X and heights from its Z.
    ''' </summary>
    Private m_DesignProfile() As PointClass
    Private m_ExistProfile() As PointClass
    Private m_SubgradeProfile() As PointClass
    Private m_DatumPoint As PointClass          '--The X and Z value of this point are the datum offset and datum height
    ''' <summary>
    ''' Coordinate arrays share the same 1-based layout, but in this class they are only grown,
    ''' shrunk and copied; no method here fills them or saves them to file.
    ''' </summary>
    Private m_DesignCoords() As PointClass
    Private m_ExistCoords() As PointClass
    Private m_SubGradeCoords() As PointClass
    ''' <summary>
    ''' Set by GetShoulderPoints from the design profile (X and Z only) and used as the upper ends
    ''' of the lines in GetCulvertConstructEdgeList.
    ''' </summary>
    Private m_LeftShoulder As PointClass
    Private m_RightShoulder As PointClass

    Public Sub New()
        Initialize()
    End Sub
    ''' <summary>
    ''' Resets to defaults: empty strings, skew 90, both batter slopes 0.5, and every array back to
    ''' just its placeholder element. New PointClass objects replace the master, datum and shoulder
    ''' points, so references a caller held to the old ones no longer follow this object. Code that
    ''' appends points and then indexes them by loop counter depends on starting from this empty
    ''' state.
    ''' </summary>
    Public Sub Initialize()
        CleanUpClass()

        m_MasterAlignment = ""
        m_MasterIndex = 0
        m_MasterPointNo = 0
        m_MasterPoint = New PointClass
        m_DatumPoint = New PointClass
        m_LeftShoulder = New PointClass
        m_RightShoulder = New PointClass
        m_Chainage = ""
        m_SkewNumber = 90.0#
        m_Bearing = 0
        m_LeftBatterSlope = 0.5
        m_RightBatterSlope = 0.5
        ' ReDim (0) gives a one-element array holding only the placeholder, which is what makes
        ' every count start at 0.
        ReDim m_DesignProfile(0)
        m_DesignProfile(0) = New PointClass
        ReDim m_ExistProfile(0)
        m_ExistProfile(0) = New PointClass
        ReDim m_SubgradeProfile(0)
        m_SubgradeProfile(0) = New PointClass
        ReDim m_ExistCoords(0)
        m_ExistCoords(0) = New PointClass
        ReDim m_DesignCoords(0)
        m_DesignCoords(0) = New PointClass
        ReDim m_SubGradeCoords(0)
        m_SubGradeCoords(0) = New PointClass

    End Sub
    ''' <summary>
    ''' Drops the four single-point references just before Initialize creates fresh ones; the arrays
    ''' are left for Initialize's ReDim to replace.
    ''' </summary>
    Private Sub CleanUpClass()

        If m_MasterPoint IsNot Nothing Then m_MasterPoint = Nothing
        If m_LeftShoulder IsNot Nothing Then m_LeftShoulder = Nothing
        If m_RightShoulder IsNot Nothing Then m_RightShoulder = Nothing
        If m_DatumPoint IsNot Nothing Then m_DatumPoint = Nothing

    End Sub

    ''' <summary>
    ''' Copies this section into destObj in depth. destObj is first reset by Initialize, so its
    ''' collections start empty, and each Add call followed by copying into index i lines source and
    ''' destination up one-to-one. Points are copied through PointClass.CopyDataTo into the
    ''' destination's own instances rather than by sharing references. Coordinate collections are
    ''' copied as well, although the file format does not carry them.
    ''' </summary>
    Public Sub CopyDataTo(ByRef destObj As XSectionClass)
        destObj.Initialize()

        '--
        '-- Copy the easy stuff
        '--
        Me.MasterPoint.CopyDataTo(destObj.m_MasterPoint)
        destObj.MasterPointNo = MasterPointNo
        destObj.MasterAlignment = MasterAlignment
        destObj.Masterindex = Masterindex
        destObj.Chainage = Chainage
        destObj.SkewNumber = SkewNumber
        destObj.Bearing = Bearing
        destObj.LeftBatterSlope = LeftBatterSlope
        destObj.RightBatterSlope = RightBatterSlope

        '-- 
        '-- copy left,right shoulders
        '--
        LeftShoulder.CopyDataTo(destObj.LeftShoulder)
        RightShoulder.CopyDataTo(destObj.RightShoulder)

        DatumPoint.CopyDataTo(destObj.DatumPoint)

        '-- Copy Design Points
        Dim i As Int16
        ' Each pass appends one empty slot to destObj and index i then addresses it; this relies
        ' on the Initialize call above having left destObj with zero design points.
        For i = 1 To NoOfDesignPoints
            destObj.AddDesignPoint()
            Me.DesignPoint(i).CopyDataTo(destObj.DesignPoint(i))
        Next i

        '--Copy ExistingPoints
        For i = 1 To NoOfExistPoints
            destObj.AddExistPoint()
            Me.ExistPoint(i).CopyDataTo(destObj.ExistPoint(i))
        Next i

        '--Copy SubgradePoints
        For i = 1 To NoOfSubgradePoints
            destObj.AddSubgradePoint()
            Me.SubgradePoint(i).CopyDataTo(destObj.SubgradePoint(i))
        Next i

        '--copy Design Coordinates
        For i = 1 To NoOfDesignCoords
            destObj.AddDesignCoord()
            Me.DesignCoord(i).CopyDataTo(destObj.DesignCoord(i))
        Next i

        '--copy Existing Coordinates
        For i = 1 To NoOfExistCoords
            destObj.AddExistCoord()
            Me.ExistCoord(i).CopyDataTo(destObj.ExistCoord(i))
        Next i

        '--copy Subgrade Coordinates
        For i = 1 To NoOfSubgradeCoords
            destObj.AddSubgradeCoord()
            Me.SubgradeCoord(i).CopyDataTo(destObj.SubgradeCoord(i))
        Next i
    End Sub


    Public Property MasterPointNo() As Integer
        Get
            Return m_MasterPointNo
        End Get
        Set(ByVal Value As Integer)
            m_MasterPointNo = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the live object rather than a copy, which is how LoadFromFile sets its X, Y and Z in
    ''' place.
    ''' </summary>
    ReadOnly Property MasterPoint() As PointClass
        Get
            Return m_MasterPoint
        End Get
    End Property
    Public Property MasterAlignment() As String
        Get
            Return m_MasterAlignment
        End Get
        Set(ByVal Value As String)
            m_MasterAlignment = Value
        End Set
    End Property
    Public Property Masterindex() As Int16
        Get
            Return m_MasterIndex
        End Get
        Set(ByVal Value As Int16)
            m_MasterIndex = Value
        End Set
    End Property

    Public Property Chainage() As String
        Get
            Return m_Chainage
        End Get
        Set(ByVal Value As String)
            m_Chainage = Value
        End Set
    End Property
    Public Property SkewNumber() As Double
        Get
            Return m_SkewNumber
        End Get
        Set(ByVal Value As Double)
            m_SkewNumber = Value
        End Set
    End Property
    Public Property Bearing() As Double
        Get
            Return m_Bearing
        End Get
        Set(ByVal Value As Double)
            m_Bearing = Value
        End Set
    End Property
    Public Property LeftBatterSlope() As Double
        Get
            Return (m_LeftBatterSlope)
        End Get
        Set(ByVal Value As Double)
            m_LeftBatterSlope = Value
        End Set
    End Property
    Public Property RightBatterSlope() As Double
        Get
            Return (m_RightBatterSlope)
        End Get
        Set(ByVal Value As Double)
            m_RightBatterSlope = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning to the property name sets the return value in VB; the live shoulder object is
    ''' returned so callers such as CopyDataTo can write into it.
    ''' </summary>
    ReadOnly Property LeftShoulder() As PointClass
        Get
            LeftShoulder = m_LeftShoulder
        End Get
    End Property
    ReadOnly Property RightShoulder() As PointClass
        Get
            RightShoulder = m_RightShoulder
        End Get
    End Property

    ReadOnly Property DatumPoint() As PointClass
        Get
            Return m_DatumPoint
        End Get
    End Property
    ''' <summary>
    ''' DatumOffset is the datum point's X; every ...Offset value in this class is a point's X minus
    ''' it, so offsets are measured from the datum. Example: datum X 12.0 and a point at X 15.5 give
    ''' offset 3.5.
    ''' </summary>
    ReadOnly Property DatumOffset() As Double
        Get
            Return m_DatumPoint.X
        End Get
    End Property
    ReadOnly Property DatumHeight() As Double
        Get
            Return m_DatumPoint.Z
        End Get
    End Property
    ''' <summary>
    ''' Count equals UBound because element 0 is the placeholder; an initialized, empty profile
    ''' returns 0.
    ''' </summary>
    ReadOnly Property NoOfDesignPoints() As Int16
        Get
            Return UBound(m_DesignProfile)
        End Get

    End Property
    ''' <summary>
    ''' Default property: xs(i) on an XSectionClass means xs.DesignPoint(i). Indexes outside
    ''' 1..NoOfDesignPoints, including 0, return Nothing instead of the placeholder.
    ''' </summary>
    Default ReadOnly Property DesignPoint(ByVal i As Int16) As PointClass
        Get
            If i > 0 And i <= NoOfDesignPoints Then
                Return m_DesignProfile(i)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Outside 1..NoOfDesignPoints the getter falls through and returns 0.0, the Double default.
    ''' </summary>
    ReadOnly Property DesignOffset(ByVal i As Int16) As Double
        Get
            If i > 0 And i <= NoOfDesignPoints Then
                Return m_DesignProfile(i).X - DatumOffset
            End If
        End Get
    End Property
    ReadOnly Property DesignHeight(ByVal i As Int16) As Double
        Get
            If i > 0 And i <= NoOfDesignPoints Then
                Return m_DesignProfile(i).Z
            End If
        End Get
    End Property
    ''' <summary>
    ''' Linear scan of datum-relative offsets, seeded from point 1. An empty profile yields 0, so
    ''' where GetRLEdgeList bounds its lines an empty profile still pulls the range to include
    ''' offset 0. Example: X values 8, 14, 20 with datum offset 10 give -2.
    ''' </summary>
    ReadOnly Property MinDesignOffset() As Double
        Get
            If NoOfDesignPoints > 0 Then
                Dim i As Int16
                MinDesignOffset = m_DesignProfile(1).X - DatumOffset
                For i = 2 To NoOfDesignPoints
                    If MinDesignOffset > m_DesignProfile(i).X - DatumOffset Then
                        MinDesignOffset = m_DesignProfile(i).X - DatumOffset
                    End If
                Next i
            Else
                MinDesignOffset = 0.0#
            End If
        End Get
    End Property
    ReadOnly Property MaxDesignOffset() As Double
        Get
            If NoOfDesignPoints > 0 Then
                Dim i As Int16
                MaxDesignOffset = m_DesignProfile(1).X - DatumOffset
                For i = 2 To NoOfDesignPoints
                    If MaxDesignOffset < m_DesignProfile(i).X - DatumOffset Then
                        MaxDesignOffset = m_DesignProfile(i).X - DatumOffset
                    End If
                Next i
            Else
                MaxDesignOffset = 0.0#
            End If
        End Get
    End Property
    ''' <summary>
    ''' Heights are absolute Z values with no datum adjustment, unlike the offsets.
    ''' </summary>
    ReadOnly Property MinDesignHeight() As Double
        Get
            If NoOfDesignPoints > 0 Then

                Dim i As Int16
                MinDesignHeight = m_DesignProfile(1).Z
                For i = 2 To NoOfDesignPoints
                    If MinDesignHeight > m_DesignProfile(i).Z Then
                        MinDesignHeight = m_DesignProfile(i).Z
                    End If
                Next i
            Else
                MinDesignHeight = 0.0#
            End If
        End Get
    End Property
    ReadOnly Property MaxDesignHeight() As Double
        Get
            If NoOfDesignPoints > 0 Then
                Dim i As Int16
                MaxDesignHeight = m_DesignProfile(1).Z
                For i = 2 To NoOfDesignPoints
                    If MaxDesignHeight < m_DesignProfile(i).Z Then
                        MaxDesignHeight = m_DesignProfile(i).Z
                    End If
                Next i
            Else
                MaxDesignHeight = 0.0#
            End If
        End Get
    End Property
    ''' <summary>
    ''' The existing-profile members mirror the design ones: count by UBound, Nothing or 0 for
    ''' indexes outside 1..count, and 0 for the min and max of an empty profile.
    ''' </summary>
    ReadOnly Property NoOfExistPoints() As Int16
        Get
            Return UBound(m_ExistProfile)
        End Get
    End Property
    ReadOnly Property ExistPoint(ByVal i As Int16) As PointClass
        Get
            If i > 0 And i <= NoOfExistPoints Then
                Return m_ExistProfile(i)
            End If
            Return Nothing
        End Get
    End Property
    ReadOnly Property ExistOffset(ByVal i As Int16) As Double
        Get
            If i > 0 And i <= NoOfExistPoints Then
                Return m_ExistProfile(i).X - DatumOffset
            End If
        End Get
    End Property
    ReadOnly Property ExistHeight(ByVal i As Int16) As Double
        Get
            If i > 0 And i <= NoOfExistPoints Then
                Return m_ExistProfile(i).Z
            End If
        End Get
    End Property
    ReadOnly Property MinExistOffset() As Double
        Get
            If NoOfExistPoints > 0 Then
                Dim i As Int16
                MinExistOffset = m_ExistProfile(1).X - DatumOffset
                For i = 2 To NoOfExistPoints
                    If MinExistOffset > m_ExistProfile(i).X - DatumOffset Then
                        MinExistOffset = m_ExistProfile(i).X - DatumOffset
                    End If
                Next i
            Else
                MinExistOffset = 0.0#
            End If
        End Get
    End Property
    ReadOnly Property MaxExistOffset() As Double
        Get
            If NoOfExistPoints > 0 Then
                Dim i As Int16
                MaxExistOffset = m_ExistProfile(1).X - DatumOffset
                For i = 2 To NoOfExistPoints
                    If MaxExistOffset < m_ExistProfile(i).X - DatumOffset Then
                        MaxExistOffset = m_ExistProfile(i).X - DatumOffset
                    End If
                Next i
            Else
                MaxExistOffset = 0.0#
            End If
        End Get
    End Property
    ReadOnly Property MinExistHeight() As Double
        Get
            If NoOfExistPoints > 0 Then
                Dim i As Int16
                MinExistHeight = m_ExistProfile(1).Z
                For i = 2 To NoOfExistPoints
                    If MinExistHeight > m_ExistProfile(i).Z Then
                        MinExistHeight = m_ExistProfile(i).Z
                    End If
                Next i
            Else
                MinExistHeight = 0.0#
            End If
        End Get
    End Property
    ReadOnly Property MaxExistHeight() As Double
        Get
            If NoOfExistPoints > 0 Then
                Dim i As Int16
                MaxExistHeight = m_ExistProfile(1).Z
                For i = 2 To NoOfExistPoints
                    If MaxExistHeight < m_ExistProfile(i).Z Then
                        MaxExistHeight = m_ExistProfile(i).Z
                    End If
                Next i
            Else
                MaxExistHeight = 0.0#
            End If
        End Get
    End Property
    ''' <summary>
    ''' The coordinate collections use the same count and bounds rules as the profiles but have no
    ''' offset or height helpers.
    ''' </summary>
    ReadOnly Property NoOfExistCoords() As Int16
        Get
            Return UBound(m_ExistCoords)
        End Get
    End Property
    ReadOnly Property ExistCoord(ByVal i As Int16) As PointClass
        Get
            If i > 0 And i <= NoOfExistCoords Then
                Return m_ExistCoords(i)
            End If
            Return Nothing
        End Get
    End Property
    ReadOnly Property NoOfDesignCoords() As Int16
        Get
            Return UBound(m_DesignCoords)
        End Get
    End Property
    ReadOnly Property DesignCoord(ByVal i As Int16) As PointClass
        Get
            If i > 0 And i <= NoOfDesignCoords Then
                Return m_DesignCoords(i)
            End If
            Return Nothing
        End Get
    End Property
    ReadOnly Property NoOfSubgradeCoords() As Int16
        Get
            Return UBound(m_SubGradeCoords)
        End Get
    End Property
    ReadOnly Property SubgradeCoord(ByVal i As Int16) As PointClass
        Get
            If i > 0 And i <= NoOfSubgradeCoords Then
                Return m_SubGradeCoords(i)
            End If
            Return Nothing
        End Get
    End Property
    ReadOnly Property NoOfSubgradePoints() As Int16
        Get
            Return UBound(m_SubgradeProfile)
        End Get
    End Property
    ReadOnly Property SubgradePoint(ByVal i As Int16) As PointClass
        Get
            If i > 0 And i <= NoOfSubgradePoints Then
                Return m_SubgradeProfile(i)
            End If
            Return Nothing
        End Get
    End Property
    ReadOnly Property SubgradeOffset(ByVal i As Int16) As Double
        Get
            If i > 0 And i <= NoOfSubgradePoints Then
                Return m_SubgradeProfile(i).X - DatumOffset
            End If
        End Get
    End Property
    ReadOnly Property SubgradeHeight(ByVal i As Int16) As Double
        Get
            If i > 0 And i <= NoOfSubgradePoints Then
                Return m_SubgradeProfile(i).Z
            End If
        End Get
    End Property
    ReadOnly Property MinSubgradeOffset() As Double
        Get
            If NoOfSubgradePoints > 0 Then
                Dim i As Int16
                MinSubgradeOffset = m_SubgradeProfile(1).X - DatumOffset
                For i = 2 To NoOfSubgradePoints
                    If MinSubgradeOffset > m_SubgradeProfile(i).X - DatumOffset Then
                        MinSubgradeOffset = m_SubgradeProfile(i).X - DatumOffset
                    End If
                Next i
            Else
                MinSubgradeOffset = 0.0#
            End If
        End Get
    End Property
    ReadOnly Property MaxSubgradeOffset() As Double
        Get
            If NoOfSubgradePoints > 0 Then
                Dim i As Int16
                MaxSubgradeOffset = m_SubgradeProfile(1).X - DatumOffset
                For i = 2 To NoOfSubgradePoints
                    If MaxSubgradeOffset < m_SubgradeProfile(i).X - DatumOffset Then
                        MaxSubgradeOffset = m_SubgradeProfile(i).X - DatumOffset
                    End If
                Next i
            Else
                MaxSubgradeOffset = 0.0#
            End If
        End Get
    End Property
    ReadOnly Property MinSubgradeHeight() As Double
        Get
            If NoOfSubgradePoints > 0 Then
                Dim i As Int16
                MinSubgradeHeight = m_SubgradeProfile(1).Z
                For i = 2 To NoOfSubgradePoints
                    If MinSubgradeHeight > m_SubgradeProfile(i).Z Then
                        MinSubgradeHeight = m_SubgradeProfile(i).Z
                    End If
                Next i
            Else
                MinSubgradeHeight = 0.0#
            End If
        End Get
    End Property
    ReadOnly Property MaxSubgradeHeight() As Double
        Get
            If NoOfSubgradePoints > 0 Then
                Dim i As Int16
                MaxSubgradeHeight = m_SubgradeProfile(1).Z
                For i = 2 To NoOfSubgradePoints
                    If MaxSubgradeHeight < m_SubgradeProfile(i).Z Then
                        MaxSubgradeHeight = m_SubgradeProfile(i).Z
                    End If
                Next i
            Else
                MaxSubgradeHeight = 0.0#
            End If
        End Get
    End Property

    '
    '-- Functions to modify collections
    '--
    Public Sub AddDesignPoint()
        ' ReDim Preserve keeps the existing points and adds one empty slot at the end, so loading
        ' n points reallocates the array n times.
        ReDim Preserve m_DesignProfile(NoOfDesignPoints + 1)
        ' NoOfDesignPoints is re-read after the ReDim, so it already names the new last index.
        m_DesignProfile(NoOfDesignPoints) = New PointClass
    End Sub
    ''' <summary>
    ''' Removes point i by copying each later point's data one slot down and then dropping the last
    ''' slot. The point objects stay where they are and only their values move, so a reference taken
    ''' to point i before the call holds what was point i+1 afterwards. Indexes outside 1..count are
    ''' ignored; i is passed ByRef but not changed.
    ''' </summary>
    Sub RemoveDesignPoint(ByRef i As Int16)
        If i > 0 And i <= NoOfDesignPoints Then
            Dim ii As Int16
            ' Example: with 4 points, removing 2 copies 3 into 2 and 4 into 3, then the ReDim
            ' below shrinks UBound to 3. Removing the last point runs no copies.
            For ii = i To NoOfDesignPoints - 1
                m_DesignProfile(ii + 1).CopyDataTo(m_DesignProfile(ii))
            Next ii
            ReDim Preserve m_DesignProfile(NoOfDesignPoints - 1)
        End If
    End Sub
    ''' <summary>
    ''' The existing, coordinate and subgrade Add and Remove subs follow the same pattern as
    ''' AddDesignPoint and RemoveDesignPoint.
    ''' </summary>
    Public Sub AddExistPoint()
        ReDim Preserve m_ExistProfile(NoOfExistPoints + 1)
        m_ExistProfile(NoOfExistPoints) = New PointClass
    End Sub
    Sub RemoveExistPoint(ByRef i As Int16)
        If i > 0 And i <= NoOfExistPoints Then
            Dim ii As Int16
            For ii = i To NoOfExistPoints - 1
                m_ExistProfile(ii + 1).CopyDataTo(m_ExistProfile(ii))
            Next ii
            ReDim Preserve m_ExistProfile(NoOfExistPoints - 1)
        End If
    End Sub
    Public Sub AddExistCoord()
        ReDim Preserve m_ExistCoords(NoOfExistCoords + 1)
        m_ExistCoords(NoOfExistCoords) = New PointClass
    End Sub
    Sub RemoveExistCoord(ByRef i As Int16)
        If i > 0 And i <= NoOfExistCoords Then
            Dim ii As Int16
            For ii = i To NoOfExistCoords - 1
                m_ExistCoords(ii + 1).CopyDataTo(m_ExistCoords(ii))
            Next ii
            ReDim Preserve m_ExistCoords(NoOfExistCoords - 1)
        End If
    End Sub
    Public Sub AddDesignCoord()
        ReDim Preserve m_DesignCoords(NoOfDesignCoords + 1)
        m_DesignCoords(NoOfDesignCoords) = New PointClass
    End Sub
    Sub RemoveDesignCoord(ByRef i As Int16)
        If i > 0 And i <= NoOfDesignCoords Then
            Dim ii As Int16
            For ii = i To NoOfDesignCoords - 1
                m_DesignCoords(ii + 1).CopyDataTo(m_DesignCoords(ii))
            Next ii
            ReDim Preserve m_DesignCoords(NoOfDesignCoords - 1)
        End If
    End Sub
    Public Sub AddSubgradeCoord()
        ReDim Preserve m_SubGradeCoords(NoOfSubgradeCoords + 1)
        m_SubGradeCoords(NoOfSubgradeCoords) = New PointClass
    End Sub
    Sub RemoveSubgradeCoord(ByRef i As Int16)
        If i > 0 And i <= NoOfSubgradeCoords Then
            Dim ii As Int16
            For ii = i To NoOfSubgradeCoords - 1
                m_SubGradeCoords(ii + 1).CopyDataTo(m_SubGradeCoords(ii))
            Next ii
            ReDim Preserve m_SubGradeCoords(NoOfSubgradeCoords - 1)
        End If
    End Sub
    Public Sub AddSubgradePoint()
        ReDim Preserve m_SubgradeProfile(NoOfSubgradePoints + 1)
        m_SubgradeProfile(NoOfSubgradePoints) = New PointClass
    End Sub
    Sub RemoveSubgradePoint(ByRef i As Int16)
        If i > 0 And (i <= NoOfSubgradePoints) Then
            Dim ii As Int16
            For ii = i To NoOfSubgradePoints - 1
                m_SubgradeProfile(ii + 1).CopyDataTo(m_SubgradeProfile(ii))
            Next ii
            ReDim Preserve m_SubgradeProfile(NoOfSubgradePoints - 1)
        End If
    End Sub

    ''' <summary>
    ''' Places the datum point where a line from the master point's height meets the existing
    ''' profile. The datum starts at X 0 and the master Z; each consecutive pair of existing points
    ''' is then tested as a segment in (X, Z) space, carried in Point3's X and Y, against a line
    ''' through (0, master Z) using LSLBIntersect with direction 0 and then Math.PI. The first
    ''' segment in profile order that reports an intersection sets the datum X and Z and ends the
    ''' search; if none does, or there are fewer than two existing points, the starting values stay.
    ''' </summary>
    Public Sub CalculateDatumPoint()
        Dim i As Int16
        Dim p1, p2 As Point3, pt As Point3
        Dim ptDatum As Point3
        DatumPoint.X = 0.0#
        DatumPoint.Z = MasterPoint.Z
        '--To get the datum offset,   
        '--Find the intersect of LSLB (lsrb) to the existing points

        '-- Create a LSLB for the master point. we will extend it until it intersects
        ptDatum.X = 0.0#
        ptDatum.Y = MasterPoint.Z            'make the LSLB extend from z of the master point
        For i = 1 To NoOfExistPoints - 1
            p1.X = ExistPoint(i).X
            p1.Y = ExistPoint(i).Z
            p2.X = ExistPoint(i + 1).X
            p2.Y = ExistPoint(i + 1).Z
            ' Direction 0 is tried before Math.PI on the same segment, so when both would report a
            ' hit, the result from direction 0 is kept.
            If LSLBIntersect(p1, p2, ptDatum, 0.0, pt) = True Then
                DatumPoint.X = pt.X
                DatumPoint.Z = pt.Y
                Exit For
            End If
            If LSLBIntersect(p1, p2, ptDatum, Math.PI, pt) = True Then
                DatumPoint.X = pt.X
                DatumPoint.Z = pt.Y
                Exit For
            End If
        Next i

    End Sub
    ''' <summary>
    ''' Builds two datum lines in datum-relative coordinates: a vertical one at offset 0, which is
    ''' the datum offset itself, and a horizontal one at DatumHeight. Each is sized from the extents
    ''' of the design, existing and subgrade profiles so it reaches across what GetEdgeList draws.
    ''' </summary>
    Public Function GetRLEdgeList() As EdgeListClass
        Dim LineDatum As LineClass
        Dim elist As New EdgeListClass
        Dim dVal1 As Double, dVal2 As Double

        '--
        '-- Start with the vertical datum
        '--
        dVal1 = Me.MinDesignHeight                      '--Determine the min height
        dVal2 = Me.MaxDesignHeight                      '--Determine the max height
        System.Diagnostics.Trace.WriteLine("rl heights=" & CStr(dVal1) & " " & CStr(dVal2))

        '-- Adjust min and max if subgrade points exist
        If Me.NoOfSubgradePoints > 0 Then
            dVal1 = Math.Min(dVal1, Me.MinSubgradeHeight)
            dVal1 = Math.Min(dVal1, Me.MaxSubgradeHeight)
        End If
        ' The bottom of the vertical line is the lowest design or subgrade height minus 1.
        ' Example: design heights 100..102 and subgrade 99.4..101 give a bottom at 98.4.
        dVal1 = dVal1 - 1.0#                      '--Subtract 1
        ' The top of the vertical line takes the highest of the design, existing and, when
        ' present, subgrade heights.
        dVal2 = Math.Max(dVal2, Me.MinExistHeight)      '--Determine the max height
        dVal2 = Math.Max(dVal2, Me.MaxExistHeight)      '--Determine the max height
        '-- Adjust min and max if subgrade points exist
        If Me.NoOfSubgradePoints > 0 Then
            dVal2 = Math.Max(dVal2, Me.MinSubgradeHeight)      '--Determine the max height
            dVal2 = Math.Max(dVal2, Me.MaxSubgradeHeight)      '--Determine the max height
            dVal2 = dVal2 + 1.0#
        End If
        ' X 0 in these datum-relative coordinates is the datum offset, so this line marks the
        ' datum position in the same space the profile lines use.
        LineDatum = New LineClass
        LineDatum.StartPoint.X = 0.0#
        LineDatum.StartPoint.Z = dVal1
        LineDatum.EndPoint.X = 0.0#
        LineDatum.EndPoint.Z = dVal2
        LineDatum.Color = Options.Element.DatumColor
        LineDatum.LineType = Options.Element.DatumLineStyle
        LineDatum.LineWidth = 0.0#
        elist.Lines.Add(LineDatum)

        '--
        '-- Horizontal datum
        '--
        dVal1 = Me.MinDesignOffset                      '--Determine the min offset
        System.Diagnostics.Trace.WriteLine("mindesignoffset=" & CStr(Me.MinDesignOffset))
        dVal2 = Me.MaxDesignOffset                      '--Determine the max offset

        ' An empty existing profile contributes 0 here because its Min and Max return 0, so the
        ' horizontal line then always reaches offset 0.
        dVal1 = Math.Min(dVal1, Me.MinExistOffset)      '--Adjust for existing profile
        dVal1 = Math.Min(dVal1, Me.MaxExistOffset)      '--Adjust for existing profile
        If Me.NoOfSubgradePoints > 0 Then
            dVal1 = Math.Min(dVal1, Me.MinSubgradeOffset)      '--Adjust for subgrade profile
            dVal1 = Math.Min(dVal1, Me.MaxSubgradeOffset)      '--Adjust for subgrade profile
        End If
        dVal1 = dVal1 - 1.0#                      '--Subtract 1
        dVal2 = Math.Max(dVal2, Me.MinExistOffset)      '--Adjust for existing profile
        dVal2 = Math.Max(dVal2, Me.MaxExistOffset)      '--Adjust for existing profile
        If Me.NoOfSubgradePoints > 0 Then
            dVal2 = Math.Max(dVal2, Me.MinSubgradeOffset)      '--Adjust for subgrade profile
            dVal2 = Math.Max(dVal2, Me.MaxSubgradeOffset)      '--Adjust for subgrade profile
        End If
        ' Example: design offsets -5..7, existing -12..10 and no subgrade give a horizontal line
        ' from -13 to 11 at DatumHeight.
        dVal2 = dVal2 + 1.0#
        LineDatum = New LineClass
        LineDatum.StartPoint.X = dVal1
        LineDatum.StartPoint.Z = Me.DatumHeight
        LineDatum.EndPoint.X = dVal2
        LineDatum.EndPoint.Z = Me.DatumHeight
        LineDatum.Color = Options.Element.DatumColor
        LineDatum.LineType = Options.Element.DatumLineStyle
        LineDatum.LineWidth = 0.0#
        elist.Lines.Add(LineDatum)
        '
        Return elist

    End Function
    ''' <summary>
    ''' Draws two construction lines that fall from the left and right shoulder points to one common
    ''' level, the lowest design or subgrade height minus 1. Each spreads outward by ConstructSlope
    ''' horizontal units per unit of drop, the left one toward smaller X and the right one toward
    ''' larger X.
    ''' </summary>
    Public Function GetCulvertConstructEdgeList() As EdgeListClass
        Dim LineDatum As LineClass
        Dim elist As New EdgeListClass
        Dim dVal1 As Double, dVal2 As Double

        '--
        '-- Left shoulder
        '--
        dVal1 = Me.MinDesignHeight                      '--Determine the min height
        If Me.NoOfSubgradePoints > 0 Then
            dVal1 = Math.Min(dVal1, Me.MinSubgradeHeight)
            dVal1 = Math.Min(dVal1, Me.MaxSubgradeHeight)
        End If
        dVal1 = dVal1 - 1.0#                      '--Subtract 1
        ' Example: left shoulder at X -4, Z 10, bottom level 6 and ConstructSlope 1.5 give an end
        ' X of -4 - 4 × 1.5 = -10. Math.Abs keeps the line spreading outward even when a shoulder
        ' sits below the bottom level.
        dVal2 = LeftShoulder.X - Math.Abs(LeftShoulder.Z - dVal1) * Options.Display.ConstructSlope


        LineDatum = New LineClass
        LineDatum.StartPoint.X = LeftShoulder.X
        LineDatum.StartPoint.Z = LeftShoulder.Z
        LineDatum.EndPoint.X = dVal2
        LineDatum.EndPoint.Z = dVal1
        LineDatum.Color = Options.Element.DatumColor
        LineDatum.LineType = Options.Element.DatumLineStyle
        LineDatum.LineWidth = 0.0#
        elist.Lines.Add(LineDatum)

        '
        '--Right shoulder
        '
        dVal2 = RightShoulder.X + Math.Abs(RightShoulder.Z - dVal1) * Options.Display.ConstructSlope

        ' The right line reuses dVal1 from the left side, so both lines end at the same height.
        LineDatum = New LineClass
        LineDatum.StartPoint.X = RightShoulder.X
        LineDatum.StartPoint.Z = RightShoulder.Z
        LineDatum.EndPoint.X = dVal2
        LineDatum.EndPoint.Z = dVal1
        LineDatum.Color = Options.Element.DatumColor
        LineDatum.LineType = Options.Element.DatumLineStyle
        LineDatum.LineWidth = 0.0#
        LineDatum.LineWidth = 0.0#
        elist.Lines.Add(LineDatum)
        '
        Return elist

    End Function
    ''' <summary>
    ''' Appends the existing and subgrade line sets, in that order, to the list returned by
    ''' GetDesignEdgeList.
    ''' </summary>
    Public Function GetEdgeList() As EdgeListClass
        GetEdgeList = GetDesignEdgeList()
        GetEdgeList.AddEdgeList(GetExistingEdgeList())
        GetEdgeList.AddEdgeList(GetSubgradeEdgeList)
    End Function
    Public Function GetDesignEdgeList() As EdgeListClass

        Dim elist As New EdgeListClass
        Dim line As LineClass

        ' One line per consecutive pair of design points in array order, so n points give n - 1
        ' lines and fewer than two give an empty list. The ends use datum-relative offsets and
        ' absolute heights.
        For i As Int16 = 1 To NoOfDesignPoints - 1
            line = New LineClass
            line.StartPoint.X = DesignOffset(i)
            line.StartPoint.Z = DesignHeight(i)
            line.EndPoint.X = DesignOffset(i + 1)
            line.EndPoint.Z = DesignHeight(i + 1)
            line.Color = Options.Element.DesignColor
            line.LineType = Options.Element.DesignLineStyle
            line.LineWidth = 0.0#
            elist.Lines.Add(line)
        Next i
        Return elist

    End Function
    ''' <summary>
    ''' Same as GetDesignEdgeList for the existing profile, with the existing colour and line style.
    ''' </summary>
    Public Function GetExistingEdgeList() As EdgeListClass
        Dim elist As New EdgeListClass
        Dim line As LineClass
        Dim i As Int16

        For i = 1 To NoOfExistPoints - 1
            line = New LineClass
            line.StartPoint.X = ExistOffset(i)
            line.StartPoint.Z = ExistHeight(i)
            line.EndPoint.X = ExistOffset(i + 1)
            line.EndPoint.Z = ExistHeight(i + 1)
            line.Color = Options.Element.ExistingColor
            line.LineType = Options.Element.ExistingLineStyle
            line.LineWidth = 0.0#
            elist.Lines.Add(line)
        Next i
        Return elist
    End Function
    ''' <summary>
    ''' Same as GetDesignEdgeList for the subgrade profile, with the subgrade colour and line style.
    ''' </summary>
    Public Function GetSubgradeEdgeList() As EdgeListClass
        Dim elist As New EdgeListClass
        Dim line As LineClass
        Dim i As Int16

        For i = 1 To NoOfSubgradePoints - 1
            line = New LineClass
            line.StartPoint.X = SubgradeOffset(i)
            line.StartPoint.Z = SubgradeHeight(i)
            line.EndPoint.X = SubgradeOffset(i + 1)
            line.EndPoint.Z = SubgradeHeight(i + 1)
            line.Color = Options.Element.SubgradeColor
            line.LineType = Options.Element.SubgradeLineStyle
            line.LineWidth = 0.0#
            elist.Lines.Add(line)
        Next i
        Return elist

    End Function
    ''' <summary>
    ''' Writes this section as key=value lines under the constant key names, in the layout
    ''' LoadFromFile reads. Points are written as X Y Z separated by spaces, the counts come before
    ''' the point lists, and design, subgrade and existing points follow in that order. The datum
    ''' point, shoulders, Masterindex and coordinate collections are not written; LoadFromFile
    ''' recomputes the datum point and shoulders.
    ''' </summary>
    Public Function ToFileText() As String
        Dim i As Integer
        Dim sb As New System.Text.StringBuilder
        Dim Crlf As String = Environment.NewLine
        Const sSingleItem As String = "{0}={1}{2}"
        Const sPointItem As String = "{0}={1} {2} {3}{4}"
        Const seriesPointItem As String = "{0}{1}={2} {3} {4}{5}"   '--- item Name, series point 

        ' AppendFormat is called without a format provider, so numbers are written in the current
        ' culture, the same culture CDbl uses when LoadFromFile reads them back.
        sb.AppendFormat(sSingleItem, XSECTION_MasterPointNo, MasterPointNo, Crlf)
        sb.AppendFormat(sPointItem, XSECTION_MasterPoint, MasterPoint.X, MasterPoint.Y, MasterPoint.Z, Crlf)
        sb.AppendFormat(sSingleItem, XSECTION_MasterAlignment, MasterAlignment, Crlf)
        sb.AppendFormat(sSingleItem, XSECTION_Chainage, Chainage, Crlf)
        sb.AppendFormat(sSingleItem, XSECTION_Bearing, Bearing, Crlf)
        sb.AppendFormat(sSingleItem, XSECTION_SkewNumber, SkewNumber, Crlf)
        sb.AppendFormat(sSingleItem, XSECTION_LeftBatterslope, LeftBatterSlope, Crlf)
        sb.AppendFormat(sSingleItem, XSECTION_RightBatterslope, RightBatterSlope, Crlf)
        sb.AppendFormat(sSingleItem, XSECTION_NoOfPoints_DesignProfile, NoOfDesignPoints, Crlf)
        sb.AppendFormat(sSingleItem, XSECTION_NoOfPoints_SubgradeProfile, NoOfSubgradePoints, Crlf)
        sb.AppendFormat(sSingleItem, XSECTION_NoOfPoints_ExistingProfile, NoOfExistPoints, Crlf)

        ' Example: design point 3 at X 1.5, Y 0, Z 102.25 is written as DesignProfile_Point_3=1.5
        ' 0 102.25.
        For i = 1 To NoOfDesignPoints
            sb.AppendFormat(seriesPointItem, {XSECTION_DesignProfilePoint, i, Me.DesignPoint(i).X, Me.DesignPoint(i).Y, Me.DesignPoint(i).Z, Crlf})
        Next i

        For i = 1 To NoOfSubgradePoints
            sb.AppendFormat(seriesPointItem, {XSECTION_SubgradeProfilePoint, i, Me.SubgradePoint(i).X, Me.SubgradePoint(i).Y, Me.SubgradePoint(i).Z, Crlf})
        Next i

        For i = 1 To NoOfExistPoints
            sb.AppendFormat(seriesPointItem, {XSECTION_ExistingProfilePoint, i, Me.ExistPoint(i).X, Me.ExistPoint(i).Y, Me.ExistPoint(i).Z, Crlf})
        Next i

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Reads one section of the file into this object through inFile's GetInt and GetString,
    ''' passing a default for each key. Points are appended, so the object is expected to hold no
    ''' profile points beforehand, as after New or Initialize; otherwise the new points land after
    ''' the old ones while index i would still address the old ones. After the profiles are read it
    ''' derives the shoulder points and then the datum point.
    ''' </summary>
    Sub LoadFromFile(ByRef inFile As UtilityFileClass, ByVal section As String)
        Dim lPoints As Integer
        Dim i As Integer
        Dim ptString As String
        Dim numArgs As Int16
        Dim sTemp As String

        '--
        '-- Master Point name
        '--
        MasterPointNo = inFile.GetInt(section, XSECTION_MasterPointNo, 0)
        ' A point value must have exactly three space-separated fields, counted by GetNoOfArgs;
        ' any other count is replaced by "0 0 0", so the point becomes the origin. Three fields
        ' that are not numbers still throw from CDbl.
        ptString = inFile.GetString(section, XSECTION_MasterPoint, "0 0 0")
        ptString = ptString.Trim()
        numArgs = GetNoOfArgs(ptString)
        If numArgs <> 3 Then
            ptString = "0 0 0"
        End If
        MasterPoint.X = CDbl(GetArg(ptString, 1))
        MasterPoint.Y = CDbl(GetArg(ptString, 2))
        MasterPoint.Z = CDbl(GetArg(ptString, 3))
        ' The datum point starts as a copy of the master point; CalculateDatumPoint at the end
        ' overwrites its X and Z.
        Me.MasterPoint.CopyDataTo(DatumPoint)

        MasterAlignment = inFile.GetString(section, XSECTION_MasterAlignment, " ")
        ' An empty alignment name falls back to the master point number as text, e.g. 17 becomes
        ' "17".
        If MasterAlignment = "" Then
            MasterAlignment = MasterPointNo.ToString
        End If

        sTemp = inFile.GetString(section, XSECTION_Chainage, "0")
        ' Numeric chainages are normalised to three decimals, e.g. "125.5" becomes "125.500";
        ' non-numeric text is kept as read.
        If IsNumeric(sTemp) Then
            sTemp = Format(CDbl(sTemp), "F3")
        End If
        Chainage = sTemp

        ' These values go through CDbl, so a non-numeric entry throws rather than falling back to
        ' the default.
        Bearing = CDbl(inFile.GetString(section, XSECTION_Bearing, "0"))
        SkewNumber = CDbl(inFile.GetString(section, XSECTION_SkewNumber, "90"))
        LeftBatterSlope = CDbl(inFile.GetString(section, XSECTION_LeftBatterslope, "0.5"))
        RightBatterSlope = CDbl(inFile.GetString(section, XSECTION_RightBatterslope, "0.5"))

        ' The design count is read as a string and converted with CShort, while the subgrade and
        ' existing counts use GetInt.
        lPoints = CShort(inFile.GetString(section, XSECTION_NoOfPoints_DesignProfile, "0"))
        ' Each pass appends a slot and then fills DesignPoint(i), which lines up only because the
        ' profile started empty.
        For i = 1 To lPoints
            AddDesignPoint()
            ptString = inFile.GetString(section, XSECTION_DesignProfilePoint & CStr(i), "0 0 0")
            ptString = ptString.Trim()
            numArgs = GetNoOfArgs(ptString)
            If numArgs <> 3 Then
                ptString = "0 0 0"
            End If

            DesignPoint(CShort(i)).X = CDbl(GetArg(ptString, 1))
            DesignPoint(CShort(i)).Y = CDbl(GetArg(ptString, 2))
            DesignPoint(CShort(i)).Z = CDbl(GetArg(ptString, 3))
        Next i
        '-- Get the shoulder points
        GetShoulderPoints()

        ' The shoulders have already been derived at this point, since GetShoulderPoints uses only
        ' the design profile.
        lPoints = inFile.GetInt(section, XSECTION_NoOfPoints_SubgradeProfile, 0)
        For i = 1 To lPoints
            AddSubgradePoint()
            ptString = inFile.GetString(section, XSECTION_SubgradeProfilePoint & CStr(i), "0 0 0")
            ptString = ptString.Trim()
            numArgs = GetNoOfArgs(ptString)
            If numArgs <> 3 Then
                ptString = "0 0 0"
            End If
            SubgradePoint(CShort(i)).X = CDbl(GetArg(ptString, 1))
            SubgradePoint(CShort(i)).Y = CDbl(GetArg(ptString, 2))
            SubgradePoint(CShort(i)).Z = CDbl(GetArg(ptString, 3))
        Next i

        lPoints = inFile.GetInt(section, XSECTION_NoOfPoints_ExistingProfile, 0)
        For i = 1 To lPoints
            AddExistPoint()
            ptString = inFile.GetString(section, XSECTION_ExistingProfilePoint & CStr(i), "0 0 0")
            ptString = ptString.Trim()
            numArgs = GetNoOfArgs(ptString)
            If numArgs <> 3 Then
                ptString = "0 0 0"
            End If
            ExistPoint(CShort(i)).X = CDbl(GetArg(ptString, 1))
            ExistPoint(CShort(i)).Y = CDbl(GetArg(ptString, 2))
            ExistPoint(CShort(i)).Z = CDbl(GetArg(ptString, 3))
        Next i

        ' Runs last because it needs the complete existing profile and the master point's Z.
        CalculateDatumPoint()

    End Sub

    ''' <summary>
    ''' Finds the left and right shoulders on the design profile, taking X 0 as the centreline. They
    ''' start as the second and second-to-last design points. From the first point with X above 0
    ''' the code walks left over segments toward point 1 and right toward the last point, and on
    ''' each side the first segment steeper than 0.2 (rise over run) marks the shoulder at that
    ''' segment's inner end. Segments with a run of 0.001 or less are skipped. Lower indexes are
    ''' treated as the left side, so the design profile is expected in increasing X order.
    ''' </summary>
    Sub GetShoulderPoints()
        Dim i As Int16
        Dim i1, i2 As Int16

        ' Fewer than two design points leave both shoulders unchanged; with exactly two, the
        ' defaults are point 2 for the left and point 1 for the right.
        If Me.NoOfDesignPoints < 2 Then Exit Sub
        m_LeftShoulder.X = DesignPoint(2).X
        m_LeftShoulder.Z = DesignPoint(2).Z
        m_RightShoulder.X = DesignPoint(NoOfDesignPoints - 1).X
        m_RightShoulder.Z = DesignPoint(NoOfDesignPoints - 1).Z
        ' i1 stays 2 and i2 stays 0 when no point has X above 0; the right-side walk is then
        ' skipped.
        i1 = 2
        '
        '--Get Inner Road shoulder
        '
        For i = 1 To NoOfDesignPoints
            If DesignPoint(i).X > 0.0# Then
                ' A positive X below 0.001 counts as the centreline point itself, so both walks
                ' start there; otherwise they start from the points on either side of the
                ' centreline.
                If Math.Abs(DesignPoint(i).X) < 0.001 Then
                    i1 = i          '--the centerline point
                    i2 = i
                Else
                    i1 = i
                    i2 = i - 1
                End If
                Exit For
            End If
        Next i
        ' Segment from point i-1 to point i; the first steep one sets the left shoulder to point
        ' i, its end nearer the centreline.
        For i = i1 To 2 Step -1
            If Math.Abs(DesignPoint(i).X - DesignPoint(i - 1).X) > 0.001 Then
                ' Example: points at (-10, 98) and (-6, 100) give 2 / 4 = 0.5, above 0.2, so (-6,
                ' 100) becomes the left shoulder; a rise of 0.1 over 6 gives about 0.017 and the
                ' walk continues.
                If Math.Abs(DesignPoint(i).Z - DesignPoint(i - 1).Z) / Math.Abs(DesignPoint(i).X - DesignPoint(i - 1).X) > 0.2 Then
                    m_LeftShoulder.X = DesignPoint(i).X
                    m_LeftShoulder.Z = DesignPoint(i).Z
                    Exit For
                End If
            End If
        Next i

        '
        '--Get Outer Road Shoulder
        '
        If i2 <= 0 Then Exit Sub
        ' Segment from point i to point i+1; the first steep one sets the right shoulder to point
        ' i. Example: design X -10, -6, 0, 6, 10 with Z 98, 100, 100.1, 100, 98 gives i1 = 4 and
        ' i2 = 3, and shoulders (-6, 100) and (6, 100).
        For i = i2 To NoOfDesignPoints - 1
            If Math.Abs(DesignPoint(i + 1).X - DesignPoint(i).X) > 0.001 Then
                If Math.Abs(DesignPoint(i + 1).Z - DesignPoint(i).Z) / Math.Abs(DesignPoint(i + 1).X - DesignPoint(i).X) > 0.2 Then
                    m_RightShoulder.X = DesignPoint(i).X
                    m_RightShoulder.Z = DesignPoint(i).Z
                    Exit For
                End If
            End If
        Next i
    End Sub

End Class

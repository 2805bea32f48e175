' Stores the dimensions of several apron variants, grouped by a selector number, and lets callers
' read, edit and deep-copy them. Groups 1, 3 and 4 each hold a depth, a cut-off depth and a
' cut-off width, reached through indexed properties. Group 3 also has mesh cover, fabric and mesh
' lap values, and group 2 holds a growable 1-based list of available mat thicknesses. A selector
' or index that a group does not support reads back as zero and is ignored on write, so a bad
' index never raises an error.
Option Strict Off
Option Explicit On

Public Class ApronDataClass
    Private m_AP1_ApronDth As Double
    Private m_AP1_ApronCODth As Double
    Private m_AP1_ApronCOWd As Double

    ''' <summary>
    ''' 1-based list: slot 0 is an unused placeholder, so UBound equals the number of stored
    ''' thicknesses, and a freshly initialised list has a count of zero.
    ''' </summary>
    Private m_AP2_AvailMattThick() As Double

    Private m_AP3_ApronDth As Double
    Private m_AP3_ApronCODth As Double
    Private m_AP3_ApronCOWd As Double
    ''' <summary>
    ''' Mesh cover, fabric and mesh lap exist only for group 3 and are exposed through plain
    ''' properties that take no selector.
    ''' </summary>
    Private m_AP3_Mesh_Cover As Double
    Private m_AP3_Fabric As String
    Private m_AP3_Mesh_Lap As Double

    Private m_AP4_ApronDth As Double
    Private m_AP4_ApronCODth As Double
    Private m_AP4_ApronCOWd As Double


    Public Sub New()
        Call Initialize()
    End Sub
    Public Sub Initialize()
        m_AP1_ApronDth = 0
        m_AP1_ApronCODth = 0
        m_AP1_ApronCOWd = 0

        ' Resets the list to the placeholder slot alone, which gives a count of zero.
        ReDim m_AP2_AvailMattThick(0)
        m_AP2_AvailMattThick(0) = 0

        m_AP3_ApronDth = 0
        m_AP3_ApronCODth = 0
        m_AP3_ApronCOWd = 0
        m_AP3_Mesh_Cover = 0
        m_AP3_Fabric = ""
        m_AP3_Mesh_Lap = 0

        m_AP4_ApronDth = 0
        m_AP4_ApronCODth = 0
        m_AP4_ApronCOWd = 0
    End Sub
    Public Sub CopyDataTo(ByRef destObj As ApronDataClass)
        Dim i As Integer

        ' The target is reset first so that its thickness list starts empty; otherwise the copied
        ' entries would be appended after any entries the target already held.
        destObj.Initialize()
        destObj.ApronDth(1) = Me.ApronDth(1)
        destObj.ApronCODth(1) = Me.ApronCODth(1)
        destObj.ApronCOWd(1) = Me.ApronCOWd(1)
        For i = 1 To Me.NoOfAvailMattThicknesses(2) Step 1
            ' The slot must be added before it is assigned, because the AvailMattThick setter
            ' ignores any index beyond the current count.
            destObj.AddAvailMattThick(2)
            destObj.AvailMattThick(2, i) = Me.AvailMattThick(2, i)
        Next i
        destObj.ApronDth(3) = Me.ApronDth(3)
        destObj.ApronCODth(3) = Me.ApronCODth(3)
        destObj.ApronCOWd(3) = Me.ApronCOWd(3)
        destObj.ApronMeshCov = Me.ApronMeshCov
        destObj.ApronFabric = Me.ApronFabric
        destObj.ApronMeshLap = Me.ApronMeshLap
        destObj.ApronDth(4) = Me.ApronDth(4)
        destObj.ApronCODth(4) = Me.ApronCODth(4)
        destObj.ApronCOWd(4) = Me.ApronCOWd(4)
    End Sub
    ''' <summary>
    ''' Selector t picks the group: 1, 3 and 4 each have their own depth, any other value reads as
    ''' 0, and a write to it is dropped. Because this is the default property, obj(3) reads the
    ''' group 3 depth.
    ''' </summary>
    Default Public Property ApronDth(ByVal t As Short) As Double
        Get
            Select Case t
                Case 1
                    ApronDth = m_AP1_ApronDth
                Case 3
                    ApronDth = m_AP3_ApronDth
                Case 4
                    ApronDth = m_AP4_ApronDth
                Case Else
                    ApronDth = 0
            End Select
        End Get
        Set(ByVal Value As Double)
            Select Case t
                Case 1
                    m_AP1_ApronDth = Value
                Case 3
                    m_AP3_ApronDth = Value
                Case 4
                    m_AP4_ApronDth = Value
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Follows the same selector rule as ApronDth: groups 1, 3 and 4 are stored, and any other
    ''' selector reads as zero and has no effect on write. ApronCOWd below does the same for the
    ''' widths.
    ''' </summary>
    Public Property ApronCODth(ByVal t As Short) As Double
        Get
            Select Case t
                Case 1
                    ApronCODth = m_AP1_ApronCODth
                Case 3
                    ApronCODth = m_AP3_ApronCODth
                Case 4
                    ApronCODth = m_AP4_ApronCODth
                Case Else
                    ApronCODth = 0
            End Select
        End Get
        Set(ByVal Value As Double)
            Select Case t
                Case 1
                    m_AP1_ApronCODth = Value
                Case 3
                    m_AP3_ApronCODth = Value
                Case 4
                    m_AP4_ApronCODth = Value
            End Select
        End Set
    End Property
    Public Property ApronCOWd(ByVal t As Short) As Double
        Get
            Select Case t
                Case 1
                    ApronCOWd = m_AP1_ApronCOWd
                Case 3
                    ApronCOWd = m_AP3_ApronCOWd
                Case 4
                    ApronCOWd = m_AP4_ApronCOWd
                Case Else
                    ApronCOWd = 0
            End Select
        End Get
        Set(ByVal Value As Double)
            Select Case t
                Case 1
                    m_AP1_ApronCOWd = Value
                Case 3
                    m_AP3_ApronCOWd = Value
                Case 4
                    m_AP4_ApronCOWd = Value
            End Select
        End Set
    End Property
    Public Property ApronMeshCov() As Double
        Get
            ApronMeshCov = m_AP3_Mesh_Cover
        End Get
        Set(ByVal Value As Double)
            m_AP3_Mesh_Cover = Value
        End Set
    End Property
    Public Property ApronFabric() As String
        Get
            ApronFabric = m_AP3_Fabric
        End Get
        Set(ByVal Value As String)
            m_AP3_Fabric = Value
        End Set
    End Property
    Public Property ApronMeshLap() As Double
        Get
            ApronMeshLap = m_AP3_Mesh_Lap
        End Get
        Set(ByVal Value As Double)
            m_AP3_Mesh_Lap = Value
        End Set
    End Property
    '*************
    Public Property AvailMattThick(ByVal t As Short, ByVal i As Short) As Double
        Get
            If t = 2 Then
                ' Valid only for group 2 with 1 <= i <= count. For example, with two entries, i =
                ' 3 or i = 0 falls through and returns 0.
                If i > 0 And i <= NoOfAvailMattThicknesses(t) Then
                    AvailMattThick = m_AP2_AvailMattThick(i)
                    Exit Property
                End If
            End If
            AvailMattThick = 0
        End Get
        Set(ByVal Value As Double)
            If t = 2 Then
                If i > 0 And i <= NoOfAvailMattThicknesses(t) Then
                    m_AP2_AvailMattThick(i) = Value
                End If
            End If
        End Set
    End Property
    Public ReadOnly Property NoOfAvailMattThicknesses(ByVal t As Short) As Short
        Get
            If t = 2 Then
                ' UBound is the count because slot 0 never holds data.
                NoOfAvailMattThicknesses = UBound(m_AP2_AvailMattThick)
            Else
                NoOfAvailMattThicknesses = 0
            End If
        End Get
    End Property
    Public Sub AddAvailMattThick(ByRef t As Short)
        If t = 2 Then
            ' Grows the array by one and keeps the existing values; the index of the new slot
            ' equals the new count.
            ReDim Preserve m_AP2_AvailMattThick(NoOfAvailMattThicknesses(t) + 1)
            m_AP2_AvailMattThick(NoOfAvailMattThicknesses(t)) = 0
        End If
    End Sub
    Public Sub DeleteAvailMattThick(ByRef t As Short, ByRef i As Short)
        Dim j As Short
        
        If t = 2 Then
            If i > 0 And i <= NoOfAvailMattThicknesses(t) Then
                ' Shifts the later entries down one place over the deleted one: with [_, 5, 7, 9]
                ' and i = 2, slot 2 takes 9, giving [_, 5, 9, 9].
                For j = i To NoOfAvailMattThicknesses(t) - 1 Step 1
                    m_AP2_AvailMattThick(j) = m_AP2_AvailMattThick(j + 1)
                Next j
                ' Trimming the upper bound by one drops the duplicated last entry, giving [_, 5,
                ' 9] and a count of 2.
                ReDim Preserve m_AP2_AvailMattThick(NoOfAvailMattThicknesses(t) - 1)
            End If
        End If
    End Sub

End Class

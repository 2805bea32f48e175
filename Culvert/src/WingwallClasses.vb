' Holds wingwall design data in two classes. The container class keeps weep values, two fabric
' strings, four wingwall detail objects and a growable list of skew-angle sets. The detail class
' keeps a wingwall's scalar dimensions plus a growable list of reinforcement sets, each keyed by a
' height band. Both lists are 1-based with slot 0 as an unused placeholder, so UBound gives the
' count; rows are appended at the end and removed by shifting, and index properties read 0 or an
' empty string and ignore writes when the index is out of range. GetReoSetIndex maps a height to
' the reinforcement set whose band covers it.
Option Strict Off
Option Explicit On

Public Class WingwallDataClass
    Private m_WeepCen As Double
    Private m_WeepCov As Double
    Private m_FabricMain As String
    Private m_FabricExtra As String
    ''' <summary>
    ''' Declared with bounds 0 to 4; only slots 1 to 4 are filled and reachable through Wingwall(i).
    ''' </summary>
    Private m_Wingwall(4) As WingwallDetailsClass
    ''' <summary>
    ''' 1-based list of angle sets; slot 0 is a placeholder, so UBound equals the number of sets.
    ''' </summary>
    Private m_WingAngles() As WingAngleType

    ''' <summary>
    ''' One angle set: a skew range given by its minimum and maximum, together with two associated
    ''' angles.
    ''' </summary>
    Private Structure WingAngleType
        Dim t_minSkewAng As Double
        Dim t_maxSkewAng As Double
        Dim t_W1Ang As Double
        Dim t_W2Ang As Double
    End Structure


    Public Sub New()
        Call Initialize()
    End Sub
    ''' <summary>
    ''' Called by the constructor and at the start of CopyDataTo on a target; it discards all
    ''' existing data.
    ''' </summary>
    Public Sub Initialize()
        m_WeepCen = 0
        m_WeepCov = 0
        m_FabricMain = ""
        m_FabricExtra = ""
        ' Creates fresh detail objects, so a reference taken earlier from Wingwall(i) no longer
        ' belongs to this object after Initialize.
        m_Wingwall(1) = New WingwallDetailsClass
        m_Wingwall(2) = New WingwallDetailsClass
        m_Wingwall(3) = New WingwallDetailsClass
        m_Wingwall(4) = New WingwallDetailsClass
        ' Leaves only the placeholder row, which gives zero angle sets.
        ReDim m_WingAngles(0)
        m_WingAngles(0).t_minSkewAng = 0
        m_WingAngles(0).t_maxSkewAng = 0
        m_WingAngles(0).t_W1Ang = 0
        m_WingAngles(0).t_W2Ang = 0
    End Sub
    Public Sub CopyDataTo(ByRef destObj As WingwallDataClass)
        Dim i As Short

        ' Resetting the target first gives it four new, empty detail objects and an empty angle
        ' list, so the copy does not mix with the target's earlier contents.
        destObj.Initialize()
        destObj.WeepCen = WeepCen
        destObj.WeepCov = WeepCov
        destObj.FabricMain = FabricMain
        destObj.FabricExtra = FabricExtra
        ' Wingwall returns the target's own detail object, so each detail copy writes straight
        ' into the target. This step must follow Initialize, which would otherwise replace those
        ' objects.
        Me.Wingwall(1).CopyDataTo(destObj.Wingwall(1))
        Me.Wingwall(2).CopyDataTo(destObj.Wingwall(2))
        Me.Wingwall(3).CopyDataTo(destObj.Wingwall(3))
        Me.Wingwall(4).CopyDataTo(destObj.Wingwall(4))
        For i = 1 To nWingAngleSets Step 1
            ' Each row is appended before its fields are set, because the angle setters ignore
            ' indexes beyond the current count.
            destObj.AddWingAngleSet()
            destObj.MinSkewAng(i) = Me.MinSkewAng(i)
            destObj.MaxSkewAng(i) = Me.MaxSkewAng(i)
            destObj.W1Ang(i) = Me.W1Ang(i)
            destObj.W2Ang(i) = Me.W2Ang(i)
        Next i
    End Sub
    Public Property WeepCen() As Double
        Get
            WeepCen = m_WeepCen
        End Get
        Set(ByVal Value As Double)
            m_WeepCen = Value
        End Set
    End Property
    Public Property WeepCov() As Double
        Get
            WeepCov = m_WeepCov
        End Get
        Set(ByVal Value As Double)
            m_WeepCov = Value
        End Set
    End Property
    Public Property FabricMain() As String
        Get
            FabricMain = m_FabricMain
        End Get
        Set(ByVal Value As String)
            m_FabricMain = Value
        End Set
    End Property
    Public Property FabricExtra() As String
        Get
            FabricExtra = m_FabricExtra
        End Get
        Set(ByVal Value As String)
            m_FabricExtra = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the detail object itself, so changes made through it alter this container. Indexes
    ''' outside 1 to 4 return Nothing, which callers must check for before use.
    ''' </summary>
    Default Public ReadOnly Property Wingwall(ByVal i As Short) As WingwallDetailsClass
        Get
            If i > 0 And i <= 4 Then
                Wingwall = m_Wingwall(i)
            Else
                Wingwall = Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property nWingAngleSets() As Short
        Get
            ' Slot 0 holds no data, so UBound is the count of sets.
            nWingAngleSets = UBound(m_WingAngles)
        End Get
    End Property
    ''' <summary>
    ''' Reads 0 and ignores writes when i is outside 1 to nWingAngleSets. MaxSkewAng, W1Ang and
    ''' W2Ang below follow the same rule on the same row.
    ''' </summary>
    Public Property MinSkewAng(ByVal i As Short) As Double
        Get
            MinSkewAng = 0
            If i > 0 And i <= nWingAngleSets Then
                MinSkewAng = m_WingAngles(i).t_minSkewAng
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= nWingAngleSets Then
                m_WingAngles(i).t_minSkewAng = Value
            End If
        End Set
    End Property
    Public Property MaxSkewAng(ByVal i As Short) As Double
        Get
            MaxSkewAng = 0
            If i > 0 And i <= nWingAngleSets Then
                MaxSkewAng = m_WingAngles(i).t_maxSkewAng
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= nWingAngleSets Then
                m_WingAngles(i).t_maxSkewAng = Value
            End If
        End Set
    End Property
    Public Property W1Ang(ByVal i As Short) As Double
        Get
            W1Ang = 0
            If i > 0 And i <= nWingAngleSets Then
                W1Ang = m_WingAngles(i).t_W1Ang
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= nWingAngleSets Then
                m_WingAngles(i).t_W1Ang = Value
            End If
        End Set
    End Property
    Public Property W2Ang(ByVal i As Short) As Double
        Get
            W2Ang = 0
            If i > 0 And i <= nWingAngleSets Then
                W2Ang = m_WingAngles(i).t_W2Ang
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= nWingAngleSets Then
                m_WingAngles(i).t_W2Ang = Value
            End If
        End Set
    End Property
    Public Sub AddWingAngleSet()
        ' Extends the list by one row and keeps the existing rows; the new row's index equals the
        ' new count, and its fields are set to 0 below.
        ReDim Preserve m_WingAngles(nWingAngleSets + 1)
        m_WingAngles(nWingAngleSets).t_minSkewAng = 0
        m_WingAngles(nWingAngleSets).t_maxSkewAng = 0
        m_WingAngles(nWingAngleSets).t_W1Ang = 0
        m_WingAngles(nWingAngleSets).t_W2Ang = 0
    End Sub
    Public Sub DeleteWingAngleSet(ByRef i As Short)
        Dim j As Short
        If i > 0 And i <= nWingAngleSets Then
            ' Moves each later row down one place over row i: with rows A, B, C and i = 1, the
            ' rows become B, C, C before the trim.
            For j = i To nWingAngleSets - 1 Step 1
                m_WingAngles(j) = m_WingAngles(j + 1)
            Next j
            ' Dropping the last slot removes the duplicate left by the shift, leaving B, C.
            ReDim Preserve m_WingAngles(nWingAngleSets - 1)
        End If
    End Sub
End Class

''' <summary>
''' Describes one wingwall: its overall and cut-off dimensions, Y12 values, mesh cover values, and a
''' list of reinforcement sets, each tied to a height band given by MinHwHt and MaxHwHt.
''' </summary>
Public Class WingwallDetailsClass
    Private m_FrHt As Double
    Private m_FrWd As Double
    Private m_CODth As Double
    Private m_COWd As Double
    Private m_Y12Len As Double
    Private m_Y12Cen As Double
    Private m_Y12Mass As Double
    Private m_MeshCov As Double
    Private m_MeshCovAg As Double

    ''' <summary>
    ''' 1-based list of reinforcement sets with an unused slot 0, so UBound is the number of sets.
    ''' </summary>
    Private m_WingDetail() As WingDetailsType

    ''' <summary>
    ''' One reinforcement set: the height band from t_MinHwHt to t_MaxHwHt that it applies to,
    ''' followed by its SLFac, TDim, mesh and D1/D2 bar values.
    ''' </summary>
    Private Structure WingDetailsType
        Dim t_MinHwHt As Double
        Dim t_MaxHwHt As Double
        Dim t_SLFac As Double
        Dim t_TDim As Double
        Dim t_TDimAg As Double
        Dim t_Mesh As String
        Dim t_D1Bar_Dia As Double
        Dim t_D1Bar_A As Double
        Dim t_D1Bar_B As Double
        Dim t_D1Bar_C As Double
        Dim t_D1Bar_Mass As Double
        Dim t_D2Bar_Dia As Double
        Dim t_D2Bar_E As Double
        Dim t_D2Bar_B As Double
        Dim t_D2Bar_C As Double
        Dim t_D2Bar_Mass As Double
    End Structure


    Public Sub New()
        Call Initialize()
    End Sub
    ''' <summary>
    ''' Called from the constructor and by CopyDataTo on its target; it discards any existing sets.
    ''' </summary>
    Public Sub Initialize()
        m_FrHt = 0
        m_FrWd = 0
        m_CODth = 0
        m_COWd = 0
        m_Y12Len = 0
        m_Y12Cen = 0
        m_Y12Mass = 0
        m_MeshCov = 0
        m_MeshCovAg = 0
        ' Leaves only the placeholder row, so nReoSets is 0 until AddReoSet is called.
        ReDim m_WingDetail(0)
        m_WingDetail(0).t_MinHwHt = 0
        m_WingDetail(0).t_MaxHwHt = 0
        m_WingDetail(0).t_SLFac = 0
        m_WingDetail(0).t_TDim = 0
        m_WingDetail(0).t_TDimAg = 0
        m_WingDetail(0).t_Mesh = ""
        m_WingDetail(0).t_D1Bar_Dia = 0
        m_WingDetail(0).t_D1Bar_A = 0
        m_WingDetail(0).t_D1Bar_B = 0
        m_WingDetail(0).t_D1Bar_C = 0
        m_WingDetail(0).t_D1Bar_Mass = 0
        m_WingDetail(0).t_D2Bar_Dia = 0
        m_WingDetail(0).t_D2Bar_E = 0
        m_WingDetail(0).t_D2Bar_B = 0
        m_WingDetail(0).t_D2Bar_C = 0
        m_WingDetail(0).t_D2Bar_Mass = 0
    End Sub
    ''' <summary>
    ''' Deep copy: fills destObj from this object's public properties, field by field and set by
    ''' set, so the target ends with its own array of sets.
    ''' </summary>
    Public Sub CopyDataTo(ByRef destObj As WingwallDetailsClass)
        Dim i As Short

        ' The target is reset first so that its set list restarts empty and the copied sets are
        ' not appended after existing ones.
        destObj.Initialize()
        destObj.FrHt = FrHt
        destObj.FrWd = FrWd
        destObj.CODth = CODth
        destObj.COWd = COWd
        destObj.Y12Len = Y12Len
        destObj.Y12Cen = Y12Cen
        destObj.Y12Mass = Y12Mass
        destObj.MeshCov = MeshCov
        destObj.MeshCovAg = MeshCovAg
        For i = 1 To nReoSets Step 1
            ' Appends a zeroed set before filling it, since every setter below ignores an index
            ' greater than the current count.
            destObj.AddReoSet()
            destObj.MinHwHt(i) = Me.MinHwHt(i)
            destObj.MaxHwHt(i) = Me.MaxHwHt(i)
            destObj.SLFac(i) = Me.SLFac(i)
            destObj.TDim(i) = Me.TDim(i)
            destObj.TDimAg(i) = Me.TDimAg(i)
            destObj.Mesh(i) = Me.Mesh(i)
            destObj.D1BarDia(i) = Me.D1BarDia(i)
            destObj.D1BarA(i) = Me.D1BarA(i)
            destObj.D1BarB(i) = Me.D1BarB(i)
            destObj.D1BarC(i) = Me.D1BarC(i)
            destObj.D1BarMass(i) = Me.D1BarMass(i)
            destObj.D2BarDia(i) = Me.D2BarDia(i)
            destObj.D2BarE(i) = Me.D2BarE(i)
            destObj.D2BarB(i) = Me.D2BarB(i)
            destObj.D2BarC(i) = Me.D2BarC(i)
            destObj.D2BarMass(i) = Me.D2BarMass(i)
        Next i
    End Sub
    Public Property FrHt() As Double
        Get
            FrHt = m_FrHt
        End Get
        Set(ByVal Value As Double)
            m_FrHt = Value
        End Set
    End Property
    Public Property FrWd() As Double
        Get
            FrWd = m_FrWd
        End Get
        Set(ByVal Value As Double)
            m_FrWd = Value
        End Set
    End Property
    Public Property CODth() As Double
        Get
            CODth = m_CODth
        End Get
        Set(ByVal Value As Double)
            m_CODth = Value
        End Set
    End Property
    Public Property COWd() As Double
        Get
            COWd = m_COWd
        End Get
        Set(ByVal Value As Double)
            m_COWd = Value
        End Set
    End Property
    Public Property Y12Len() As Double
        Get
            Y12Len = m_Y12Len
        End Get
        Set(ByVal Value As Double)
            m_Y12Len = Value
        End Set
    End Property
    Public Property Y12Cen() As Double
        Get
            Y12Cen = m_Y12Cen
        End Get
        Set(ByVal Value As Double)
            m_Y12Cen = Value
        End Set
    End Property
    Public Property Y12Mass() As Double
        Get
            Y12Mass = m_Y12Mass
        End Get
        Set(ByVal Value As Double)
            m_Y12Mass = Value
        End Set
    End Property
    Public Property MeshCov() As Double
        Get
            MeshCov = m_MeshCov
        End Get
        Set(ByVal Value As Double)
            m_MeshCov = Value
        End Set
    End Property
    Public Property MeshCovAg() As Double
        Get
            MeshCovAg = m_MeshCovAg
        End Get
        Set(ByVal Value As Double)
            m_MeshCovAg = Value
        End Set
    End Property
    Public ReadOnly Property nReoSets() As Short
        Get
            nReoSets = UBound(m_WingDetail)
        End Get
    End Property
    ''' <summary>
    ''' As the default property, details(i) reads the lower height bound of set i. Like the other
    ''' per-set properties, it returns 0 for an index outside 1 to nReoSets and ignores writes to
    ''' such an index.
    ''' </summary>
    Default Public Property MinHwHt(ByVal i As Short) As Double
        Get
            MinHwHt = 0
            If i > 0 And i <= nReoSets Then
                MinHwHt = m_WingDetail(i).t_MinHwHt
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= nReoSets Then
                m_WingDetail(i).t_MinHwHt = Value
            End If
        End Set
    End Property
    Public Property MaxHwHt(ByVal i As Short) As Double
        Get
            MaxHwHt = 0
            If i > 0 And i <= nReoSets Then
                MaxHwHt = m_WingDetail(i).t_MaxHwHt
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= nReoSets Then
                m_WingDetail(i).t_MaxHwHt = Value
            End If
        End Set
    End Property
    Public Property SLFac(ByVal i As Short) As Double
        Get
            SLFac = 0
            If i > 0 And i <= nReoSets Then
                SLFac = m_WingDetail(i).t_SLFac
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= nReoSets Then
                m_WingDetail(i).t_SLFac = Value
            End If
        End Set
    End Property
    Public Property TDim(ByVal i As Short) As Double
        Get
            TDim = 0
            If i > 0 And i <= nReoSets Then
                TDim = m_WingDetail(i).t_TDim
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= nReoSets Then
                m_WingDetail(i).t_TDim = Value
            End If
        End Set
    End Property
    Public Property TDimAg(ByVal i As Short) As Double
        Get
            TDimAg = 0
            If i > 0 And i <= nReoSets Then
                TDimAg = m_WingDetail(i).t_TDimAg
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= nReoSets Then
                m_WingDetail(i).t_TDimAg = Value
            End If
        End Set
    End Property
    Public Property Mesh(ByVal i As Short) As String
        Get
            ' An out-of-range index reads as an empty string rather than 0.
            If i > 0 And i <= nReoSets Then
                Mesh = m_WingDetail(i).t_Mesh
            Else
                Mesh = ""
            End If
        End Get
        Set(ByVal Value As String)
            If i > 0 And i <= nReoSets Then
                m_WingDetail(i).t_Mesh = Value
            End If
        End Set
    End Property
    Public Property D1BarDia(ByVal i As Short) As Double
        Get
            D1BarDia = 0
            If i > 0 And i <= nReoSets Then
                D1BarDia = m_WingDetail(i).t_D1Bar_Dia
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= nReoSets Then
                m_WingDetail(i).t_D1Bar_Dia = Value
            End If
        End Set
    End Property
    Public Property D1BarA(ByVal i As Short) As Double
        Get
            D1BarA = 0
            If i > 0 And i <= nReoSets Then
                D1BarA = m_WingDetail(i).t_D1Bar_A
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= nReoSets Then
                m_WingDetail(i).t_D1Bar_A = Value
            End If
        End Set
    End Property
    Public Property D1BarB(ByVal i As Short) As Double
        Get
            D1BarB = 0
            If i > 0 And i <= nReoSets Then
                D1BarB = m_WingDetail(i).t_D1Bar_B
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= nReoSets Then
                m_WingDetail(i).t_D1Bar_B = Value
            End If
        End Set
    End Property
    Public Property D1BarC(ByVal i As Short) As Double
        Get
            D1BarC = 0
            If i > 0 And i <= nReoSets Then
                D1BarC = m_WingDetail(i).t_D1Bar_C
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= nReoSets Then
                m_WingDetail(i).t_D1Bar_C = Value
            End If
        End Set
    End Property
    Public Property D1BarMass(ByVal i As Short) As Double
        Get
            D1BarMass = 0
            If i > 0 And i <= nReoSets Then
                D1BarMass = m_WingDetail(i).t_D1Bar_Mass
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= nReoSets Then
                m_WingDetail(i).t_D1Bar_Mass = Value
            End If
        End Set
    End Property
    Public Property D2BarDia(ByVal i As Short) As Double
        Get
            D2BarDia = 0
            If i > 0 And i <= nReoSets Then
                D2BarDia = m_WingDetail(i).t_D2Bar_Dia
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= nReoSets Then
                m_WingDetail(i).t_D2Bar_Dia = Value
            End If
        End Set
    End Property
    Public Property D2BarE(ByVal i As Short) As Double
        Get
            D2BarE = 0
            If i > 0 And i <= nReoSets Then
                D2BarE = m_WingDetail(i).t_D2Bar_E
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= nReoSets Then
                m_WingDetail(i).t_D2Bar_E = Value
            End If
        End Set
    End Property
    Public Property D2BarB(ByVal i As Short) As Double
        Get
            D2BarB = 0
            If i > 0 And i <= nReoSets Then
                D2BarB = m_WingDetail(i).t_D2Bar_B
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= nReoSets Then
                m_WingDetail(i).t_D2Bar_B = Value
            End If
        End Set
    End Property
    Public Property D2BarC(ByVal i As Short) As Double
        Get
            D2BarC = 0
            If i > 0 And i <= nReoSets Then
                D2BarC = m_WingDetail(i).t_D2Bar_C
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= nReoSets Then
                m_WingDetail(i).t_D2Bar_C = Value
            End If
        End Set
    End Property
    Public Property D2BarMass(ByVal i As Short) As Double
        Get
            D2BarMass = 0
            If i > 0 And i <= nReoSets Then
                D2BarMass = m_WingDetail(i).t_D2Bar_Mass
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= nReoSets Then
                m_WingDetail(i).t_D2Bar_Mass = Value
            End If
        End Set
    End Property

    Public Sub AddReoSet()
        ' Adds one set at the end and keeps the others; the new set's index equals the new count,
        ' and all its fields are set to 0 or an empty string below.
        ReDim Preserve m_WingDetail(nReoSets + 1)
        m_WingDetail(nReoSets).t_MinHwHt = 0
        m_WingDetail(nReoSets).t_MaxHwHt = 0
        m_WingDetail(nReoSets).t_SLFac = 0
        m_WingDetail(nReoSets).t_TDim = 0
        m_WingDetail(nReoSets).t_TDimAg = 0
        m_WingDetail(nReoSets).t_Mesh = ""
        m_WingDetail(nReoSets).t_D1Bar_Dia = 0
        m_WingDetail(nReoSets).t_D1Bar_A = 0
        m_WingDetail(nReoSets).t_D1Bar_B = 0
        m_WingDetail(nReoSets).t_D1Bar_C = 0
        m_WingDetail(nReoSets).t_D1Bar_Mass = 0
        m_WingDetail(nReoSets).t_D2Bar_Dia = 0
        m_WingDetail(nReoSets).t_D2Bar_E = 0
        m_WingDetail(nReoSets).t_D2Bar_B = 0
        m_WingDetail(nReoSets).t_D2Bar_C = 0
        m_WingDetail(nReoSets).t_D2Bar_Mass = 0
    End Sub
    Public Sub DeleteReoSet(ByRef i As Short)
        Dim j As Short
        If i > 0 And i <= nReoSets Then
            ' Shifts the later sets down over set i: with three sets and i = 2, set 3 moves to
            ' slot 2, and the trim below removes the now duplicated slot 3.
            For j = i To nReoSets - 1 Step 1
                m_WingDetail(j) = m_WingDetail(j + 1)
            Next j
            ReDim Preserve m_WingDetail(nReoSets - 1)
        End If
    End Sub
    ''' <summary>
    ''' Returns the first set whose inclusive band contains h, so a height on a shared boundary goes
    ''' to the lower-numbered set. With bands 1.0-2.0 and 2.0-3.0, h = 2.0 gives 1, h = 2.5 gives 2,
    ''' h = 0.5 gives 0 and h = 3.5 gives 7.
    ''' </summary>
    Public Function GetReoSetIndex(ByRef h As Double) As Short
        Dim i As Short
        'If the height (h) is less than the lower limit of the smallest allowable
        'height set the index stays zero. Otherwise, find the reo set that encompases
        'height h.
        GetReoSetIndex = 0
        For i = 1 To nReoSets Step 1
            If h >= MinHwHt(i) And h <= MaxHwHt(i) Then
                GetReoSetIndex = i
                Exit For
            End If
        Next i
        ' The test uses only set 1's lower bound, so a height in a gap between bands, or above all
        ' of them, also gives 7. With no sets, MinHwHt(1) reads 0, so any positive h gives 7.
        If GetReoSetIndex = 0 And h > MinHwHt(1) Then
            'If the index is still zero then the height h lies outside every reo set.
            'Set it to 7, which relates to the NA values in the wingwall table
            GetReoSetIndex = 7
        End If
    End Function
End Class

''' <summary>
''' Holds one culvert schedule entry: tag, chainage, description and remarks text, skew and wingwall
''' lengths, a list of unit types each with a length and a quantity, a list of end reinforcement
''' sets, and many numeric figures for the ends, base, apron, excavation and other parts. Almost
''' every property simply stores and returns its backing field. The two lists are arrays whose slot
''' 0 is an unused placeholder, so UBound gives the count and valid indices run from 1 to that
''' count. InitializeClass resets everything and runs from both the constructor and Initialize.
''' CopyDataTo relies on that reset to rebuild both lists on the target. The fabric names are read
''' through the owned WingwallDataClass object.
''' </summary>
Public Class CulvertScheduleClass
    Public Sub New()
        ' Runs the reset at construction so both list arrays exist before any UBound call and the
        ' text fields start as empty strings rather than Nothing.
        Me.InitializeClass()
    End Sub
    Public sub Initialize
      ' Public route to the same reset; CopyDataTo calls it on the target so the target's old unit
      ' types and end reinforcement sets are dropped before the source's are added.
      Call InitializeClass()
    End Sub
    Private Sub InitializeClass()
        m_ActualLength = 0
        m_ActualLength_Left = 0
        m_ActualLength_Right = 0
        m_ActualLength_Existing = 0
        '==============================================
        ReDim m_UnitDetails(0)
        ' After the ReDim above only the placeholder slot 0 exists, so NoOfUnitTypes reads 0; the
        ' indexed properties never read or write this slot.
        m_UnitDetails(0).l = 0
        m_UnitDetails(0).n = 0
        '=============================================================
        m_CulvertTag = ""
        m_Chainage = ""
        m_Description = ""
        m_Remarks = ""
        '=============================================================
        m_SkewAngle = 0
        '=============================================================
        m_WingType = 0
        m_W1Len = 0
        m_W2Len = 0
        m_RightW1Len = 0
        m_RightW2Len = 0
        '=============================================================
        m_EndConc = 0
        m_EndConc_UnReinforced = 0
        m_EndConc_Reinforced = 0
        m_CSPIPEndReo = 0
        '=============================================================
        ReDim m_EndReoData(0)
        ' The ReDim just above has no Preserve, so every earlier end reinforcement set is
        ' discarded and NoOfEndReoSets reads 0.
        m_EndFabric82 = 0
        '=============================================================
        m_BaseConc = 0
        m_BaseReo = 0
        m_BaseFabric = ""
        m_BaseMainReoLength = 0
        m_BaseMainReoMass = 0
        m_BaseSecReoLength = 0
        m_BaseSecReoMass = 0
        m_BaseNibNo = 0
        m_BaseNibLen = 0
        '=============================================================
        m_ApronArea = 0
        m_ApronConc = 0
        m_ApronReo = 0
        m_ApronFabric = ""
        m_ApronUnReoConc = 0
        m_ApronRock = 0
        m_ApronMattArea = 0
        m_ApronMattThick = 0
        '========================================================
        m_CutOffWalls = 0
        m_Excav = 0
        m_OLM = 0
        m_FBM = 0
        m_BHM = 0
        m_BSP = 0
        m_CulvertExcav = 0
        m_EndsExcav = 0
        m_nFines = 0
        '==============================
        m_ReoMass = 0
        m_nDescLines = 0
        '=========================
        '       Wingwalls
        '=========================
        m_FabricMain = ""
        m_FabricExtra = ""
        '===============================
        '   PRECAST ENDS
        '=================================
        m_PrecastEndsHWextVol = 0
        m_PrecastEndsAnchorBarsNo = 0
        '=======================================
    End Sub
    ''' <summary>
    ''' Makes destObj match this object: it is reset first, then every value is written through its
    ''' public properties, so the target's own range checks and list resizing apply. Only the
    ''' object's contents change; the reference passed in is not replaced. The WingwallData object
    ''' is not part of the copy, so the target keeps its own.
    ''' </summary>
    Public Sub CopyDataTo(ByRef destObj As CulvertScheduleClass)
        ' Without this reset, AddUnitType below would append after any unit types the target
        ' already had, and index i would overwrite the old entries instead of the new ones.
        destObj.Initialize()
        destObj.ActualLength=Me.ActualLength 
        destObj.ActualLength_Left=Me.ActualLength_Left 
        destObj.ActualLength_Right=Me.ActualLength_Right 
        destObj.ActualLength_Existing=Me.ActualLength_Existing
        ' Each AddUnitType must come before the two assignments, because the setters ignore
        ' indices above the target's current count. For a source with 2 unit types, the target
        ' grows to 1 and slot 1 is filled, then it grows to 2 and slot 2 is filled. With no unit
        ' types the loop body never runs.
        For i As Int16 = 1 To Me.NoOfUnitTypes
            destObj.AddUnitType()
            destObj.UnitLength(i) = Me.UnitLength(i)
            destObj.UnitQuantity(i) = Me.UnitQuantity(i)
        Next i
        destObj.CulvertTag=Me.CulvertTag 
        destObj.Chainage=Me.Chainage 
        destObj.Description=Me.Description 
        destObj.Remarks=Me.Remarks
        destObj.SkewAngle=Me.SkewAngle
        destObj.WingType = Me.WingType 
        destObj.w1len = Me.w1len 
        destObj.RightW1Len = Me.RightW1Len 
        destObj.w2len = Me.w2len 
        destObj.RightW2Len = Me.RightW2Len
        destObj.EndConc = Me.EndConc 
        destObj.EndConc_UnReinforced = Me.EndConc_UnReinforced 
        destObj.EndConc_Reinforced = Me.EndConc_Reinforced
        ' The count must be set before the loop: assigning it sizes the target's array and blanks
        ' every set, so setting it after copying would wipe the copied values, and not setting it
        ' would leave the per-set setters ignoring every index.
        destObj.NoOfEndReoSets =Me.NoOfEndReoSets 
        For i As Int16 = 1 To Me.NoOfEndReoSets 
            destObj.EndReo(i) = Me.EndReo(i)
            destObj.EndFabric(i) = Me.EndFabric(i)
        Next i
        destObj.EndFabric82 =Me.EndFabric82 
        destObj.CSPIPEndReo = Me.CSPIPEndReo 
        destObj.BaseConc = Me.BaseConc 
        destObj.BaseReo = Me.BaseReo 
        destObj.BaseFabric = Me.BaseFabric 
        destObj.BaseMainReoLength = Me.BaseMainReoLength 
        destObj.BaseMainReoMass = Me.BaseMainReoMass
        destObj.BaseSecReoLength= Me.BaseSecReoLength 
        destObj.BaseSecReoMass= Me.BaseSecReoMass 
        destObj.BaseNibNo = Me.BaseNibNo 
        destObj.BaseNibLen = Me.BaseNibLen 
        destObj.ApronArea = Me.ApronArea 
        destObj.ApronConc = Me.ApronConc 
        destObj.ApronReo = Me.ApronReo 
        destObj.ApronFabric = Me.ApronFabric
        destObj.ApronUnReoConc = Me.ApronUnReoConc
        destObj.ApronRock = Me.ApronRock
        destObj.ApronMattArea = Me.ApronMattArea 
        destObj.ApronMattThick = Me.ApronMattThick
        destObj.CutOffWalls = Me.CutOffWalls 
        destObj.Excav = Me.Excav 
        destObj.OLM = Me.OLM 
        destObj.FBM = Me.FBM
        destObj.BHM= Me.BHM 
        destObj.BSP= Me.BSP 
        destObj.CulvertExcav = Me.CulvertExcav 
        destObj.EndsExcav = Me.EndsExcav 
        destObj.nFines= Me.nFines 
        destObj.ReoMass= Me.ReoMass
        destObj.nDescLines = Me.nDescLines 
        destObj.PrecastEndsHWextVol = Me.PrecastEndsHWextVol
        destObj.PrecastEndsAnchorBarsNo = Me.PrecastEndsAnchorBarsNo

    End Sub
    '========================================================================
    '               ACTUAL CULVERT LENGTH FOR WINGWALL CALCS
    '========================================================================
    Private m_ActualLength As Double
    Private m_ActualLength_Left As Double
    Private m_ActualLength_Right As Double
    Private m_ActualLength_Existing As Double
    Public Property ActualLength As Double
        Get
            Return m_ActualLength
        End Get
        Set(value As Double)
            m_ActualLength = Value
        End Set
    End Property
    Public Property ActualLength_Left As Double
        Get
            Return m_ActualLength_Left
        End Get
        Set(value As Double)
            m_ActualLength_Left = Value
        End Set
    End Property
    Public Property ActualLength_Right As Double
        Get
            Return m_ActualLength_Right
        End Get
        Set(value As Double)
            m_ActualLength_Right = Value
        End Set
    End Property
    Public Property ActualLength_Existing As Double
        Get
            Return m_ActualLength_Existing
        End Get
        Set(value As Double)
            m_ActualLength_Existing = Value
        End Set
    End Property
    ''' <summary>
    ''' One unit type entry: l is the value behind UnitLength and n the value behind UnitQuantity.
    ''' </summary>
    Private Structure UnitDetailsType
        Public l As Double
        Public n As Int16
    End Structure
    ''' <summary>
    ''' Indexed from 1; slot 0 is a placeholder kept so that UBound doubles as the count.
    ''' </summary>
    Private m_UnitDetails() As UnitDetailsType
    ''' <summary>
    ''' UBound returns the highest index, and with slot 0 reserved this equals the number of unit
    ''' types; an array with upper bound 3 holds unit types 1 to 3. It depends on the array never
    ''' being Nothing, which InitializeClass ensures.
    ''' </summary>
    Public ReadOnly Property NoOfUnitTypes As Int16
        Get
            Return UBound(m_UnitDetails)
        End Get
    End Property
    ''' <summary>
    ''' Default property, so obj(i) reads or writes the same length as obj.UnitLength(i). Indices
    ''' outside 1 to NoOfUnitTypes read as 0, and writes to them are silently dropped; with 2 unit
    ''' types, obj(3) gives 0 and obj(3) = 5 changes nothing.
    ''' </summary>
    Default Public Property UnitLength(ByVal i As Int16) As Double
        Get
            If i > 0 And i <= Me.NoOfUnitTypes Then
                Return m_UnitDetails(i).l
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= Me.NoOfUnitTypes Then
                m_UnitDetails(i).l = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same range rule as UnitLength: out-of-range reads give 0 and out-of-range writes are
    ''' ignored. The quantity is held as Int16, so values must fit that type's range.
    ''' </summary>
    Public Property UnitQuantity(ByVal i As Int16) As Int16
        Get
            If i > 0 And i <= Me.NoOfUnitTypes Then
                Return m_UnitDetails(i).n
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Int16)
            If i > 0 And i <= Me.NoOfUnitTypes Then
                m_UnitDetails(i).n = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Appends one unit type at the end. ReDim Preserve keeps the existing entries; once it runs,
    ''' NoOfUnitTypes already reports the new count, so the next two lines address the new slot.
    ''' With 2 unit types, the upper bound becomes 3 and slot 3 is zeroed. Call this before setting
    ''' UnitLength or UnitQuantity for the new index, since those setters ignore indices not yet
    ''' allocated.
    ''' </summary>
    Public Sub AddUnitType()
        ReDim Preserve m_UnitDetails(Me.NoOfUnitTypes + 1)
        m_UnitDetails(Me.NoOfUnitTypes).l = 0
        m_UnitDetails(Me.NoOfUnitTypes).n = 0
    End Sub
    ''' <summary>
    ''' Removes unit type i by moving every later entry down one place and then trimming the last
    ''' slot, so later entries keep their order but their indices drop by one. With 3 types,
    ''' removing 1 moves 2 to 1 and 3 to 2, leaving 2 types. An index outside 1 to NoOfUnitTypes
    ''' leaves the list unchanged, and i itself is not altered despite being passed ByRef.
    ''' </summary>
    Public Sub RemoveUnitType(ByRef i As Int16)
        If i > 0 And i <= Me.NoOfUnitTypes Then
            ' When i is the last entry this loop runs zero times and only the trim below takes
            ' effect.
            For j As Int16 = i To NoOfUnitTypes - 1
                m_UnitDetails(j).l = m_UnitDetails(j + 1).l
                m_UnitDetails(j).n = m_UnitDetails(j + 1).n
            Next
            ' After the shift the last slot duplicates the one before it, so dropping it with
            ' Preserve removes the duplicate while keeping the rest.
            ReDim Preserve m_UnitDetails(NoOfUnitTypes - 1)
        End If
    End Sub
    '=======================================================
    '                   PRECAST ENDS
    '=================================================
    Private m_PrecastEndsHWextVol As Double
    Private m_PrecastEndsAnchorBarsNo As Int16
    Public Property PrecastEndsAnchorBarsNo As Int16
        Get
            Return m_PrecastEndsAnchorBarsNo
        End Get
        Set(value As Int16)
            m_PrecastEndsAnchorBarsNo = value
        End Set
    End Property
    Public Property PrecastEndsHWextVol As Double
        Get
            Return m_PrecastEndsHWextVol
        End Get
        Set(value As Double)
            m_PrecastEndsHWextVol = value
        End Set
    End Property
    '=======================================================
    Private m_WingwallData As New WingwallDataClass
    ''' <summary>
    ''' Returns the object itself, so changes a caller makes through it land in this schedule's
    ''' wingwall data.
    ''' </summary>
    Public ReadOnly Property WingwallData As WingwallDataClass
        Get
            Return m_WingwallData
        End Get
    End Property
    '=======================================================

    Private m_CulvertTag As String
    Private m_Chainage As String
    Private m_Description As String
    Private m_Remarks As String
    Private m_SkewAngle As Double
    Private m_WingType As Int16
    Private m_W1Len As Double
    Private m_W2Len As Double
    Private m_RightW1Len As Double
    Private m_RightW2Len As Double
    Private m_EndConc As Double
    Private m_EndConc_UnReinforced As Double
    Private m_EndConc_Reinforced As Double
    Private m_CSPIPEndReo As Double
    ''' <summary>
    ''' One end reinforcement set: t_Reo backs EndReo and t_Fabric backs EndFabric.
    ''' </summary>
    Private Structure ReoDetailsType
        Public t_Reo As Double
        Public t_Fabric As String
    End Structure
    ''' <summary>
    ''' Indexed from 1 with slot 0 as a placeholder, like the unit type list, so UBound is the set
    ''' count.
    ''' </summary>
    Private m_EndReoData() As ReoDetailsType
    Private m_EndFabric82 As Double
    Private m_BaseConc As Double
    Private m_BaseReo As Double
    Private m_BaseFabric As String
    Private m_BaseMainReoLength As Integer
    Private m_BaseMainReoMass As Double
    Private m_BaseSecReoLength As Int32
    Private m_BaseSecReoMass As Double
    Private m_BaseNibNo As Int16
    Private m_BaseNibLen As Double
    Private m_ApronArea As Double
    Private m_ApronConc As Double
    Private m_ApronReo As Double
    Private m_ApronFabric As String
    Private m_ApronUnReoConc As Double
    Private m_ApronRock As Double
    Private m_ApronMattArea As Double
    Private m_ApronMattThick As Double
    '===================================
    ' OTHER COMPONENTS
    '===================================
    Private m_CutOffWalls As Double
    Private m_Excav As Double
    Private m_OLM As Double
    Private m_FBM As Double
    Private m_BHM As Double
    Private m_BSP As Double
    Private m_CulvertExcav As Double
    Private m_EndsExcav As Double
    Private m_nFines As Int16
    Private m_ReoMass As Double
    Private m_nDescLines As Int16
    '==============================================================================
    '       PROPERTIES
    '==============================================================================
    Public Property CulvertTag() As String
        Get
            Return (m_CulvertTag)
        End Get
        Set(ByVal Value As String)
            m_CulvertTag = Value
        End Set
    End Property
    Public Property Chainage() As String
        Get
            Return (m_Chainage)
        End Get
        Set(ByVal Value As String)
            m_Chainage = Value
        End Set
    End Property
    Public Property Description() As String
        Get
            Return (m_Description)
        End Get
        Set(ByVal Value As String)
            m_Description = Value
        End Set
    End Property
    Public Property Remarks() As String
        Get
            Return (m_Remarks)
        End Get
        Set(ByVal Value As String)
            m_Remarks = Value
        End Set
    End Property
    Public Property SkewAngle() As Double
        Get
            Return (m_SkewAngle)
        End Get
        Set(ByVal Value As Double)
            m_SkewAngle = Value
        End Set
    End Property
    Public Property WingType() As Int16
        Get
            Return (m_WingType)
        End Get
        Set(ByVal Value As Int16)
            m_WingType = Value
        End Set
    End Property
    Public Property w1len() As Double
        Get
            Return (m_W1Len)
        End Get
        Set(ByVal Value As Double)
            m_W1Len = Value
        End Set
    End Property
    Public Property w2len() As Double
        Get
            Return (m_W2Len)
        End Get
        Set(ByVal Value As Double)
            m_W2Len = Value
        End Set
    End Property
    Public Property RightW1Len() As Double
        Get
            Return (m_RightW1Len)
        End Get
        Set(ByVal Value As Double)
            m_RightW1Len = Value
        End Set
    End Property
    Public Property RightW2Len() As Double
        Get
            Return (m_RightW2Len)
        End Get
        Set(ByVal Value As Double)
            m_RightW2Len = Value
        End Set
    End Property
    Public Property EndConc() As Double
        Get
            Return (m_EndConc)
        End Get
        Set(ByVal Value As Double)
            m_EndConc = Value
        End Set
    End Property
    Public Property EndConc_UnReinforced() As Double
        Get
            Return (m_EndConc_UnReinforced)
        End Get
        Set(ByVal Value As Double)
            m_EndConc_UnReinforced = Value
        End Set
    End Property
    Public Property EndConc_Reinforced() As Double
        Get
            Return (m_EndConc_Reinforced)
        End Get
        Set(ByVal Value As Double)
            m_EndConc_Reinforced = Value
        End Set
    End Property
    ''' <summary>
    ''' Reading gives UBound of the array, which is the number of sets. Writing resizes the array
    ''' and then blanks every set from 1 to the new count, not just the added ones. With 3 filled
    ''' sets, setting 4 leaves four sets of 0 and empty text. Set the count before filling EndReo
    ''' and EndFabric.
    ''' </summary>
    Public Property NoOfEndReoSets() As Int16
        Get
            Return (UBound(m_EndReoData))
        End Get
        Set(ByVal Value As Int16)
            If Value <= 0 Then
                ' Zero or a negative count keeps only the placeholder slot, so NoOfEndReoSets then
                ' reads 0.
                ReDim Preserve m_EndReoData(0)
            Else
                Dim i As Int16
                ReDim Preserve m_EndReoData(Value)
                ' Clearing runs over every index, so values from before the resize do not survive
                ' it.
                For i = 1 To Value
                    m_EndReoData(i).t_Reo = 0
                    m_EndReoData(i).t_Fabric = ""
                Next i
            End If
        End Set
    End Property
    ''' <summary>
    ''' Indices outside 1 to NoOfEndReoSets fall through without a Return, so the getter yields the
    ''' Double default of 0; writes to such indices are ignored.
    ''' </summary>
    Public Property EndReo(ByVal i As Int16) As Double
        Get
            If i > 0 And i <= Me.NoOfEndReoSets Then
                Return m_EndReoData(i).t_Reo
            End If
        End Get
        Set(ByVal Value As Double)
            If i > 0 And i <= Me.NoOfEndReoSets Then
                m_EndReoData(i).t_Reo = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Out-of-range reads give an empty string and out-of-range writes are ignored. A set not
    ''' written since the last count change also reads empty, because the count setter blanks it.
    ''' </summary>
    Public Property EndFabric(ByVal i As Int16) As String
        Get
            If i > 0 And i <= Me.NoOfEndReoSets Then
                Return m_EndReoData(i).t_Fabric
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            If i > 0 And i <= Me.NoOfEndReoSets Then
                m_EndReoData(i).t_Fabric = Value
            End If
        End Set
    End Property
    Public Property EndFabric82() As Double
        Get
            Return (m_EndFabric82)
        End Get
        Set(ByVal Value As Double)
            m_EndFabric82 = Value
        End Set
    End Property
    Public Property CSPIPEndReo() As Double
        Get
            Return (m_CSPIPEndReo)
        End Get
        Set(ByVal Value As Double)
            m_CSPIPEndReo = Value
        End Set
    End Property
    Public Property BaseConc() As Double
        Get
            Return (m_BaseConc)
        End Get
        Set(ByVal Value As Double)
            m_BaseConc = Value
        End Set
    End Property
    Public Property BaseReo() As Double
        Get
            Return (m_BaseReo)
        End Get
        Set(ByVal Value As Double)
            m_BaseReo = Value
        End Set
    End Property
    Public Property BaseMainReoLength() As Integer
        Get
            Return (m_BaseMainReoLength)
        End Get
        Set(ByVal Value As Integer)
            m_BaseMainReoLength = Value
        End Set
    End Property
    Public Property BaseSecReoLength() As Int32
        Get
            Return (m_BaseSecReoLength)
        End Get
        Set(ByVal Value As Int32)
            m_BaseSecReoLength = Value
        End Set
    End Property
    Public Property BaseMainReoMass() As Double
        Get
            Return (m_BaseMainReoMass)
        End Get
        Set(ByVal Value As Double)
            m_BaseMainReoMass = Value
        End Set
    End Property
    Public Property BaseSecReoMass() As Double
        Get
            Return (m_BaseSecReoMass)
        End Get
        Set(ByVal Value As Double)
            m_BaseSecReoMass = Value
        End Set
    End Property
    Public Property BaseNibNo() As Int16
        Get
            Return (m_BaseNibNo)
        End Get
        Set(ByVal Value As Int16)
            m_BaseNibNo = Value
        End Set
    End Property
    Public Property BaseNibLen() As Double
        Get
            Return (m_BaseNibLen)
        End Get
        Set(ByVal Value As Double)
            m_BaseNibLen = Value
        End Set
    End Property
    Public Property BaseFabric() As String
        Get
            Return (m_BaseFabric)
        End Get
        Set(ByVal Value As String)
            m_BaseFabric = Value
        End Set
    End Property
    Public Property ApronArea() As Double
        Get
            Return (m_ApronArea)
        End Get
        Set(ByVal Value As Double)
            m_ApronArea = Value
        End Set
    End Property
    Public Property ApronConc() As Double
        Get
            Return (m_ApronConc)
        End Get
        Set(ByVal Value As Double)
            m_ApronConc = Value
        End Set
    End Property
    Public Property ApronReo() As Double
        Get
            Return (m_ApronReo)
        End Get
        Set(ByVal Value As Double)
            m_ApronReo = Value
        End Set
    End Property
    Public Property ApronFabric() As String
        Get
            Return (m_ApronFabric)
        End Get
        Set(ByVal Value As String)
            m_ApronFabric = Value
        End Set
    End Property
    Public Property ApronUnReoConc() As Double
        Get
            Return (m_ApronUnReoConc)
        End Get
        Set(ByVal Value As Double)
            m_ApronUnReoConc = Value
        End Set
    End Property
    Public Property ApronRock() As Double
        Get
            Return (m_ApronRock)
        End Get
        Set(ByVal Value As Double)
            m_ApronRock = Value
        End Set
    End Property
    Public Property ApronMattArea() As Double
        Get
            Return (m_ApronMattArea)
        End Get
        Set(ByVal Value As Double)
            m_ApronMattArea = Value
        End Set
    End Property
    Public Property ApronMattThick() As Double
        Get
            Return (m_ApronMattThick)
        End Get
        Set(ByVal Value As Double)
            m_ApronMattThick = Value
        End Set
    End Property
    Public Property CutOffWalls() As Double
        Get
            Return (m_CutOffWalls)
        End Get
        Set(ByVal Value As Double)
            m_CutOffWalls = Value
        End Set
    End Property
    Public Property Excav() As Double
        Get
            Return (m_Excav)
        End Get
        Set(ByVal Value As Double)
            m_Excav = Value
        End Set
    End Property
    Public Property OLM() As Double
        Get
            Return (m_OLM)
        End Get
        Set(ByVal Value As Double)
            m_OLM = Value
        End Set
    End Property
    Public Property FBM() As Double
        Get
            Return (m_FBM)
        End Get
        Set(ByVal Value As Double)
            m_FBM = Value
        End Set
    End Property
    Public Property BHM() As Double
        Get
            Return (m_BHM)
        End Get
        Set(ByVal Value As Double)
            m_BHM = Value
        End Set
    End Property
    Public Property BSP() As Double
        Get
            Return (m_BSP)
        End Get
        Set(ByVal Value As Double)
            m_BSP = Value
        End Set
    End Property
    Public Property CulvertExcav() As Double
        Get
            Return (m_CulvertExcav)
        End Get
        Set(ByVal Value As Double)
            m_CulvertExcav = Value
        End Set
    End Property
    Public Property EndsExcav() As Double
        Get
            Return (m_EndsExcav)
        End Get
        Set(ByVal Value As Double)
            m_EndsExcav = Value
        End Set
    End Property
    Public Property nFines() As Int16
        Get
            Return (m_nFines)
        End Get
        Set(ByVal Value As Int16)
            m_nFines = Value
        End Set
    End Property
    Public Property ReoMass() As Double
        Get
            Return (m_ReoMass)
        End Get
        Set(ByVal Value As Double)
            m_ReoMass = Value
        End Set
    End Property
    Public Property nDescLines() As Int16
        Get
            Return (m_nDescLines)
        End Get
        Set(ByVal Value As Int16)
            m_nDescLines = Value
        End Set
    End Property
    Dim m_FabricMain As String
    Dim m_FabricExtra As String
    ''' <summary>
    ''' The value comes from the owned WingwallData object, not from any setter on this class.
    ''' </summary>
    Public ReadOnly Property FabricMain As String
        Get
            Dim sFabricMain As String = m_WingwallData.FabricMain
            ' Every read also sends a line to the Trace listeners, so code that reads this often
            ' produces one trace line per read.
            Trace.WriteLine("get fabricmain=" & m_WingwallData.FabricMain)

            Return sFabricMain
        End Get
    End Property
    ''' <summary>
    ''' Forwards straight to the owned WingwallData object, without the trace output FabricMain
    ''' writes.
    ''' </summary>
    Public ReadOnly Property FabricExtra As String
        Get
            Return m_WingwallData.FabricExtra
        End Get
    End Property
End Class

Imports CulvertLibrary

''' <summary>
''' Holds one culvert design's dimensions as plain values with no checks between them. Initialize
''' resets the values to defaults, CopyDataTo copies them to another instance, and CulvertName and
''' LikeCulvertName build and split the display name.
''' </summary>
Public Class CulvertDimClass
    ''' <summary>
    ''' Left half of CulvertName. Both the CulvertType setter and the CulvertName setter write it,
    ''' so whichever runs last decides the stored type.
    ''' </summary>
    Private m_CulvertType As String
    ''' <summary>
    ''' Left half of LikeCulvertName. It is kept apart from m_CulvertType so the two types can
    ''' differ while sharing one ID. Its setter can build it from several arguments joined by
    ''' spaces.
    ''' </summary>
    Private m_LikeCulvertType As String

    ''' <summary>
    ''' Shared by CulvertName and LikeCulvertName, so both names always end with the same ID, and
    ''' setting either name overwrites it.
    ''' </summary>
    Private m_CulvertID As String

    ''' <summary>
    ''' IsCulvertLarge tests this value for exactly 1, so every other value, including the default
    ''' 0, counts as not large.
    ''' </summary>
    Private m_CulvertSize As Short

    ''' <summary>
    ''' Main body dimensions, stored as given with no unit conversion or range check.
    ''' ClassInitialize sets each of these five to 0, and CopyDataTo moves each one through its
    ''' public property.
    ''' </summary>
    Private m_ExtWd As Double
    Private m_IntHt As Double
    Private m_DeckThick As Double
    Private m_LegThick As Double
    Private m_HeadHt As Double

    ''' <summary>
    ''' Head and wing values. None is derived from another inside this class, so changing WingWd,
    ''' for example, leaves WingSlope and the three depths untouched.
    ''' </summary>
    Private m_HeadWd As Double
    Private m_Gap As Double
    Private m_WingWd As Double
    Private m_WingSlope As Double
    Private m_Wing1DthBelowGrd As Double
    Private m_Wing2DthBelowGrd As Double
    Private m_Wing3DthBelowGrd As Double

    ''' <summary>
    ''' Reset to 0 with the other plain dimensions. It is a separate field from m_CSPIPApronLen, and
    ''' nothing here compares the two.
    ''' </summary>
    Private m_MinApronLen As Double

    ''' <summary>
    ''' Footing values, each independent. A caller that needs one to relate to another must check
    ''' that itself, since the setters accept any Double.
    ''' </summary>
    Private m_FootWd As Double
    Private m_FootDth As Double
    Private m_FootOH As Double

    ''' <summary>
    ''' FDim is a separate field from m_FDim_RCBC_PRECAST and from the Fdim_RCP_PRECAST array, so
    ''' setting one leaves the others unchanged.
    ''' </summary>
    Private m_ADim As Double
    Private m_FDim As Double

    ''' <summary>
    ''' Haunch values, reset to 0 and copied one by one like the rest.
    ''' </summary>
    Private m_HaunchWd As Double
    Private m_HaunchDth As Double

    ''' <summary>
    ''' Bed and slab values. They are independent of the CSPIP bed thicknesses further down, which
    ''' have their own fields.
    ''' </summary>
    Private m_BedThick As Double
    Private m_SlabWd As Double
    Private m_SlabThick As Double
    Private m_SlabOH As Double

    ''' <summary>
    ''' Two separate base thickness values. Neither is kept in step with the other or with
    ''' m_BaseThick_Precast.
    ''' </summary>
    Private m_BaseThick As Double
    Private m_BaseThickAg As Double


    ''' <summary>
    ''' Free text that defaults to the empty string, not Nothing, after New or Initialize.
    ''' </summary>
    Private m_BaseFabric As String
    ''' <summary>
    ''' A count held as Short with no lower bound, so a caller can store 0 or a negative number and
    ''' this class returns it unchanged.
    ''' </summary>
    Private m_NoOfBaseReoLayers As Short
    ''' <summary>
    ''' Base overhang value, copied through BaseOH in CopyDataTo.
    ''' </summary>
    Private m_BaseOH As Double


    ''' <summary>
    ''' Reset to 0 like the other plain dimensions. It is independent of m_BaseReoCov below, which
    ''' is its own field.
    ''' </summary>
    Private m_ReoCover As Double

    ''' <summary>
    ''' Q and X values, each reset to 0 and copied separately.
    ''' </summary>
    Private m_QDim As Double
    Private m_X1Dim As Double
    Private m_X2Dim As Double
    Private m_X3Dim As Double


    ''' <summary>
    ''' Nib and recess values. Each has a property that only stores and returns it.
    ''' </summary>
    Private m_NibWd As Double
    Private m_NibDth As Double
    Private m_NibReoGap As Double
    Private m_RecessOh As Double
    Private m_RecessDth As Double

    ''' <summary>
    ''' Two more plain values, reset to 0 and copied through their properties.
    ''' </summary>
    Private m_BaseSecCen As Double
    Private m_BaseReoCov As Double

    ''' <summary>
    ''' Starts at 200 after New or Initialize, so code that treats 0 as unset will see this value as
    ''' already set on a fresh object.
    ''' </summary>
    Private m_NibReoWd As Double

    'CSPIP properties
    Private m_CSPIPGap_Nestable As Double
    ''' <summary>
    ''' Pipe gap, bed, overhang, cover, apron and head values, each stored separately and reset to
    ''' 0. The trench minimum and maximum are not compared with each other here, so any pair of
    ''' values is stored as given.
    ''' </summary>
    Private m_CSPIPGap_Helical As Double
    Private m_CSPIPBedThick_Firm As Double
    Private m_CSPIPBedThick_Rock As Double
    Private m_CSPIPBedOh_Emb As Double
    Private m_CSPIPBedOh_Trench_Min As Double
    Private m_CSPIPBedOh_Trench_Max As Double
    Private m_CSPIPOverlayCover As Double
    Private m_CSPIPOverlayCover_nestable As Double
    Private m_CSPIPOverlayCover_helical As Double
    Private m_CSPIPApronLen As Double
    Private m_CSPIPHeadDist As Double


    'Culvert Precast properties
    Private m_Bdim_RCP_PRECAST(0 To 2) As Double
    ''' <summary>
    ''' Like the other six RCP arrays, this holds three values at indices 0 to 2. The array is
    ''' created with the object and never reallocated, and outside code reaches it only through the
    ''' indexed property, whose guard keeps indices in that range.
    ''' </summary>
    Private m_Cdim_RCP_PRECAST(0 To 2) As Double
    Private m_Ddim_RCP_PRECAST(0 To 2) As Double
    Private m_Edim_RCP_PRECAST(0 To 2) As Double
    Private m_Fdim_RCP_PRECAST(0 To 2) As Double
    Private m_Gdim_RCP_PRECAST(0 To 2) As Double
    Private m_Hdim_RCP_PRECAST(0 To 2) As Double

    ''' <summary>
    ''' Single-value counterparts for the RCBC case: one number per letter rather than three.
    ''' </summary>
    Private m_BDim_RCBC_PRECAST As Double
    Private m_CDim_RCBC_PRECAST As Double
    Private m_EDim_RCBC_PRECAST As Double
    Private m_FDim_RCBC_PRECAST As Double
    Private m_GDim_RCBC_PRECAST As Double
    Private m_HDim_RCBC_PRECAST As Double
    Private m_KDim_RCBC_PRECAST As Double

    ''' <summary>
    ''' Kept apart from m_BaseThick and m_BaseThickAg, so setting BaseThick_Precast changes only
    ''' this field.
    ''' </summary>
    Private m_BaseThick_Precast As Double

    ''' <summary>
    ''' Six single values for the RCP case. Unlike the RCP letter arrays above, they are not
    ''' indexed.
    ''' </summary>
    Private m_T1_dim_RCP_PRECAST As Double
    Private m_T2_dim_RCP_PRECAST As Double
    Private m_T3_dim_RCP_PRECAST As Double
    Private m_T4_dim_RCP_PRECAST As Double
    Private m_T5_dim_RCP_PRECAST As Double
    Private m_T6_dim_RCP_PRECAST As Double

    ''' <summary>
    ''' Six single values for the RCBC case, distinct from the RCP T fields even where the number
    ''' matches, so T1_dim_RCP_PRECAST and T1_dim_RCBC_PRECAST can hold different values.
    ''' </summary>
    Private m_T1_dim_RCBC_PRECAST As Double
    Private m_T2_dim_RCBC_PRECAST As Double
    Private m_T3_dim_RCBC_PRECAST As Double
    Private m_T4_dim_RCBC_PRECAST As Double
    Private m_T5_dim_RCBC_PRECAST As Double
    Private m_T6_dim_RCBC_PRECAST As Double
    ''' --------------------------------------------------------------------------------
    Public Sub New()
        ' The constructor and Initialize share one routine, so resetting an existing instance
        ' gives the same defaults as creating a new one.
        Call ClassInitialize()
    End Sub
    ''' --------------------------------------------------------------------------------
    Public Sub Initialize()
        ' Public reset. CopyDataTo calls it on the destination before copying any values.
        Call ClassInitialize()
    End Sub
    ''' --------------------------------------------------------------------------------
    Private Sub ClassInitialize()
        ' "(None)" means no type has been chosen yet. A fresh object's CulvertName therefore reads
        ' "(None) - " with an empty ID after the dash.
        m_CulvertType = "(None)"
        ' Uses the same placeholder as the main type, so a fresh LikeCulvertName also reads
        ' "(None) - ", built with the shared empty ID.
        m_LikeCulvertType = "(None)"

        ' The ID is a string, so any text is accepted. CulvertName and LikeCulvertName both append
        ' it after " - ".
        m_CulvertID = "" 'could be a number or letter 
        ' With size 0, IsCulvertLarge reports False on a fresh or reset object.
        m_CulvertSize = 0

        ' These are set to 0 here rather than left to field defaults, so Initialize also clears
        ' values a caller set earlier.
        m_ExtWd = 0.0R
        m_IntHt = 0.0R
        m_DeckThick = 0.0R
        m_LegThick = 0.0R
        m_HeadHt = 0.0R
        m_HeadWd = 0.0R
        m_Gap = 0.0R

        m_WingWd = 0.0R
        m_WingSlope = 0.0R
        m_Wing1DthBelowGrd = 0.0R
        m_Wing2DthBelowGrd = 0.0R
        m_Wing3DthBelowGrd = 0.0R

        m_FootWd = 0.0R
        m_FootDth = 0.0R
        m_FootOH = 0.0R

        m_ADim = 0.0R
        m_FDim = 0.0R

        ' The order of these assignments does not matter, since each writes its own field and none
        ' reads another.
        m_MinApronLen = 0.0R
        m_HaunchWd = 0.0R
        m_HaunchDth = 0.0R

        m_BedThick = 0.0R
        m_SlabWd = 0.0R
        m_SlabThick = 0.0R
        m_SlabOH = 0.0R

        m_BaseThick = 0.0R
        m_BaseThickAg = 0.0R
        ' Empty string, not Nothing, so code that reads BaseFabric on a fresh object gets a real
        ' empty value.
        m_BaseFabric = ""
        ' The layer count is 0 after a reset.
        m_NoOfBaseReoLayers = 0
        m_BaseOH = 0.0R

        m_ReoCover = 0.0R

        ' The Q and X values, like most dimensions here, restart at 0 on reset.
        m_QDim = 0.0R
        m_X1Dim = 0.0R
        m_X2Dim = 0.0R
        m_X3Dim = 0.0R

        ' Nib and recess values are reset here. NibReoWd is set separately below with its own
        ' non-zero default.
        m_NibWd = 0.0R
        m_NibDth = 0.0R
        m_NibReoGap = 0.0R
        m_RecessOh = 0.0R
        m_RecessDth = 0.0R

        ' Reset to 0 along with the other base values.
        m_BaseSecCen = 0.0R
        m_BaseReoCov = 0.0R

        ' This is the only dimension that does not default to zero. After New or Initialize,
        ' NibReoWd is 200, not 0.
        m_NibReoWd = 200.0R

        ' Each CSPIP value restarts at 0, so after Initialize no pipe value survives from an
        ' earlier design.
        m_CSPIPGap_Nestable = 0.0R
        m_CSPIPGap_Helical = 0.0R
        m_CSPIPBedThick_Firm = 0.0R
        m_CSPIPBedThick_Rock = 0.0R
        m_CSPIPBedOh_Emb = 0.0R
        m_CSPIPBedOh_Trench_Min = 0.0R
        m_CSPIPBedOh_Trench_Max = 0.0R

        ' Cover, apron and head values for the pipe case, reset like the rest.
        m_CSPIPOverlayCover = 0.0R
        m_CSPIPOverlayCover_nestable = 0.0R
        m_CSPIPOverlayCover_helical = 0.0R
        m_CSPIPApronLen = 0.0R
        m_CSPIPHeadDist = 0.0R

        ' Runs over 0 To 2 to match the declared array bounds.
        For I As Short = 0 To 2
            m_Bdim_RCP_PRECAST(I) = 0.0R
            m_Cdim_RCP_PRECAST(I) = 0.0R
            m_Ddim_RCP_PRECAST(I) = 0.0R
            m_Edim_RCP_PRECAST(I) = 0.0R
            m_Bdim_RCP_PRECAST(I) = 0.0R
            m_Fdim_RCP_PRECAST(I) = 0.0R
            m_Gdim_RCP_PRECAST(I) = 0.0R
            m_Hdim_RCP_PRECAST(I) = 0.0R
        Next
        ' The RCBC letter values are single numbers, so they are reset outside the loop.
        m_BDim_RCBC_PRECAST = 0.0R
        m_CDim_RCBC_PRECAST = 0.0R
        m_EDim_RCBC_PRECAST = 0.0R
        m_FDim_RCBC_PRECAST = 0.0R
        m_GDim_RCBC_PRECAST = 0.0R
        m_HDim_RCBC_PRECAST = 0.0R
        m_KDim_RCBC_PRECAST = 0.0R

        ' The precast base thickness is reset separately from BaseThick and BaseThickAg.
        m_BaseThick_Precast = 0.0R

        ' T values for the RCP case, reset to 0.
        m_T1_dim_RCP_PRECAST = 0.0R
        m_T2_dim_RCP_PRECAST = 0.0R
        m_T3_dim_RCP_PRECAST = 0.0R
        m_T4_dim_RCP_PRECAST = 0.0R
        m_T5_dim_RCP_PRECAST = 0.0R
        m_T6_dim_RCP_PRECAST = 0.0R

        ' T values for the RCBC case. This is the last step, after which the object matches a
        ' newly constructed one.
        m_T1_dim_RCBC_PRECAST = 0.0R
        m_T2_dim_RCBC_PRECAST = 0.0R
        m_T3_dim_RCBC_PRECAST = 0.0R
        m_T4_dim_RCBC_PRECAST = 0.0R
        m_T5_dim_RCBC_PRECAST = 0.0R
        m_T6_dim_RCBC_PRECAST = 0.0R
    End Sub
    ''' <summary>
    ''' Each value is sent through the destination's public setters, so any rule added to a setter
    ''' later also applies to copied data. A field added to the class but not to this list stays at
    ''' its Initialize default on the destination, for example 200 for NibReoWd or "(None)" for the
    ''' types. ByRef would let the method rebind the caller's variable, but destObj is never
    ''' assigned here, so the caller keeps the same reference.
    ''' </summary>
    Public Sub CopyDataTo(ByRef destObj As Culvert.CulvertDimClass)
        ' The destination is reset first, so it starts from the defaults and none of its earlier
        ' values are mixed into the copy. destObj must be a different instance from Me. If Me is
        ' passed, this call clears the source before it is read, and the object ends up holding
        ' only defaults. A Nothing destination fails here with a NullReferenceException.
        Call destObj.Initialize()

        ' Type, like type and ID are copied as separate fields, not through CulvertName or
        ' LikeCulvertName, so no text is split again. Going through the name setters would
        ' re-parse the text and could change the ID.
        destObj.CulvertType = CulvertType
        destObj.LikeCulvertType = LikeCulvertType
        destObj.CulvertID = CulvertID
        ' IsCulvertLarge is read-only and derived from CulvertSize, so copying the size is enough
        ' for both objects to agree on it.
        destObj.CulvertSize = CulvertSize

        destObj.ExtWd = ExtWd
        destObj.IntHt = IntHt
        destObj.DeckThick = DeckThick
        destObj.LegThick = LegThick
        destObj.HeadHt = HeadHt
        destObj.HeadWd = HeadWd
        ' VB names are not case-sensitive, so gap is the same property a caller may write as Gap;
        ' it reads and writes m_Gap.
        destObj.gap = gap

        destObj.WingWd = WingWd
        destObj.WingSlope = WingSlope
        destObj.Wing1DthBelowGrd = Wing1DthBelowGrd
        destObj.Wing2DthBelowGrd = Wing2DthBelowGrd
        destObj.Wing3DthBelowGrd = Wing3DthBelowGrd

        ' Plain Double copies, so later changes to the source do not reach the destination.
        destObj.FootWd = FootWd
        destObj.FootDth = FootDth
        destObj.FootOH = FootOH

        destObj.ADim = ADim
        destObj.FDim = FDim

        destObj.MinApronLen = MinApronLen
        destObj.HaunchWd = HaunchWd
        destObj.HaunchDth = HaunchDth

        destObj.BedThick = BedThick
        destObj.SlabWd = SlabWd
        destObj.SlabThick = SlabThick
        destObj.SlabOH = SlabOH

        destObj.BaseThick = BaseThick
        destObj.BaseThickAg = BaseThickAg
        ' Strings in .NET are immutable, so sharing the reference cannot let one object alter the
        ' other's fabric text.
        destObj.BaseFabric = BaseFabric
        ' The count is copied as is, including 0 or negative values.
        destObj.NoOfBaseReoLayers = NoOfBaseReoLayers
        destObj.BaseOH = BaseOH

        destObj.ReoCover = ReoCover

        destObj.QDim = QDim
        destObj.X1Dim = X1Dim
        destObj.X2Dim = X2Dim
        destObj.X3Dim = X3Dim

        destObj.NibWd = NibWd
        destObj.NibDth = NibDth
        destObj.NibReoGap = NibReoGap

        ' These two are copied in the reverse of their declaration order. Each setter only stores
        ' its value, so the order has no effect on the result.
        destObj.RecessDth = RecessDth
        destObj.RecessOh = RecessOh

        destObj.BaseSecCen = BaseSecCen
        destObj.BaseReoCov = BaseReoCov

        ' This overwrites the 200 that Initialize just placed in the destination. A source holding
        ' 150 leaves the destination at 150, and a source still at its default passes 200 along.
        destObj.NibReoWd = NibReoWd

        ' The public CSPIP names drop the underscores of their fields, for example
        ' CSPIPGapNestable reads and writes m_CSPIPGap_Nestable.
        destObj.CSPIPGapNestable = CSPIPGapNestable
        destObj.CSPIPGapHelical = CSPIPGapHelical
        destObj.CSPIPBedThickFirm = CSPIPBedThickFirm
        destObj.CSPIPBedThickRock = CSPIPBedThickRock
        destObj.CSPIPBedOhEmb = CSPIPBedOhEmb
        destObj.CSPIPBedOhTrenchMin = CSPIPBedOhTrenchMin
        destObj.CSPIPBedOhTrenchMax = CSPIPBedOhTrenchMax

        destObj.CSPIPOverlayCover = CSPIPOverlayCover
        destObj.CSPIPOverlayCoverNestable = CSPIPOverlayCoverNestable
        destObj.CSPIPOverlayCoverHelical = CSPIPOverlayCoverHelical
        destObj.CSPIPApronLen = CSPIPApronLen
        destObj.CSPIPHeadDist = CSPIPHeadDist
        ' Copies the precast arrays one element at a time through the destination's indexed
        ' properties. The destination keeps its own arrays, so later changes to either object's
        ' entries do not affect the other.
        For I As Short = 0 To 2
            destObj.Bdim_RCP_PRECAST(I) = m_Bdim_RCP_PRECAST(I)
            destObj.Cdim_RCP_PRECAST(I) = m_Cdim_RCP_PRECAST(I)
            destObj.Ddim_RCP_PRECAST(I) = m_Ddim_RCP_PRECAST(I)
            destObj.Edim_RCP_PRECAST(I) = m_Edim_RCP_PRECAST(I)
            destObj.Fdim_RCP_PRECAST(I) = m_Fdim_RCP_PRECAST(I)
            destObj.Gdim_RCP_PRECAST(I) = m_Gdim_RCP_PRECAST(I)
            destObj.Hdim_RCP_PRECAST(I) = m_Hdim_RCP_PRECAST(I)
        Next
        ' These read the source fields directly instead of the getters. Each getter only returns
        ' its field, so the copied values are the same either way.
        destObj.T1_dim_RCP_PRECAST = m_T1_dim_RCP_PRECAST
        destObj.T2_dim_RCP_PRECAST = m_T2_dim_RCP_PRECAST
        destObj.T3_dim_RCP_PRECAST = m_T3_dim_RCP_PRECAST
        destObj.T4_dim_RCP_PRECAST = m_T4_dim_RCP_PRECAST
        destObj.T5_dim_RCP_PRECAST = m_T5_dim_RCP_PRECAST
        destObj.T6_dim_RCP_PRECAST = m_T6_dim_RCP_PRECAST

        ' The RCBC letter values are single numbers, so they are copied without a loop.
        destObj.BDim_RCBC_PRECAST = m_BDim_RCBC_PRECAST
        destObj.CDim_RCBC_PRECAST = m_CDim_RCBC_PRECAST
        destObj.EDim_RCBC_PRECAST = m_EDim_RCBC_PRECAST
        destObj.FDim_RCBC_PRECAST = m_FDim_RCBC_PRECAST
        destObj.GDim_RCBC_PRECAST = m_GDim_RCBC_PRECAST
        destObj.HDim_RCBC_PRECAST = m_HDim_RCBC_PRECAST
        destObj.KDim_RCBC_PRECAST = m_KDim_RCBC_PRECAST

        ' T values for the RCBC case, copied after the RCBC letters. The order has no effect.
        destObj.T1_dim_RCBC_PRECAST = m_T1_dim_RCBC_PRECAST
        destObj.T2_dim_RCBC_PRECAST = m_T2_dim_RCBC_PRECAST
        destObj.T3_dim_RCBC_PRECAST = m_T3_dim_RCBC_PRECAST
        destObj.T4_dim_RCBC_PRECAST = m_T4_dim_RCBC_PRECAST
        destObj.T5_dim_RCBC_PRECAST = m_T5_dim_RCBC_PRECAST
        destObj.T6_dim_RCBC_PRECAST = m_T6_dim_RCBC_PRECAST

        ' This precast value is read through its getter rather than its field, which gives the
        ' same result.
        destObj.BaseThick_Precast = BaseThick_Precast

    End Sub

#Region "Properties"
    ''' --------------------------------------------------------------------------------
    Public Property CulvertType() As String
        Get
            ' Assigning to the property name sets the return value, as in most getters here, so
            ' the field comes back exactly as stored.
            CulvertType = m_CulvertType
        End Get
        Set(ByVal value As String)
            ' Any string is kept as given, including Nothing. The & operator treats Nothing as an
            ' empty string, so with CulvertID "2" CulvertName would then read " - 2".
            m_CulvertType = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property LikeCulvertType() As String
        Get
            ' Return with Me. has the same effect as the name-assignment style used by the other
            ' getters.
            Return Me.m_LikeCulvertType
        End Get
        Set(ByVal value As String)
            ' Changes only the type half of LikeCulvertName and leaves the shared ID as it was.
            Me.m_LikeCulvertType = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property CulvertID() As String
        Get
            ' Returns the one ID that both names share.
            CulvertID = m_CulvertID
        End Get
        Set(ByVal value As String)
            ' Changes the text after the dash in both CulvertName and LikeCulvertName at once.
            m_CulvertID = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property CulvertName() As String
        Get
            ' Builds "type - ID". For example, CulvertType "X" with CulvertID "2" gives "X - 2".
            CulvertName = m_CulvertType & " - " & m_CulvertID
        End Get
        Set(ByVal value As String)
            ' Takes the type from argument 1 and the ID from argument 3. Argument 2 is never read.
            ' Unlike the LikeCulvertName setter, this does not rejoin a type made of several
            ' arguments, so only the first one is kept.
            m_CulvertType = value.GetArg(1)
            ' If there are more than three arguments, everything after the third is ignored.
            m_CulvertID = value.GetArg(3)
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property LikeCulvertName() As String
        Get
            ' Uses the same m_CulvertID as CulvertName, not an ID of its own.
            LikeCulvertName = m_LikeCulvertType & " - " & m_CulvertID
        End Get
        Set(ByVal value As String)


            ' Splits the name in three: arguments 1 to N-2 form the type, argument N-1 is skipped,
            ' and argument N is the ID. For example, with 5 arguments, arguments 1, 2 and 3 are
            ' joined by single spaces into the type, argument 4 is dropped, and argument 5 becomes
            ' the ID.
            m_LikeCulvertType = value.GetArg(1)
            ' With fewer than 4 arguments this loop does not run and the type is argument 1 alone.
            ' With 3 arguments the result matches the CulvertName setter.
            For I As Short = 2 To value.GetNoOfArgs - 2
                ' Each pass adds one argument after a single space. For 4 arguments the loop runs
                ' once with I = 2, so the type is argument 1, a space and argument 2; argument 3
                ' is skipped and argument 4 becomes the ID.
                m_LikeCulvertType = m_LikeCulvertType & " " & value.GetArg(I)
            Next
            ' The last argument replaces the shared ID, so setting LikeCulvertName also changes
            ' the ID shown by CulvertName.
            m_CulvertID = value.GetArg(value.GetNoOfArgs)
        End Set
    End Property

    ''' --------------------------------------------------------------------------------
    Public Property CulvertSize() As Short
        Get
            ' Returns the stored Short unchanged.
            CulvertSize = m_CulvertSize
        End Get
        Set(ByVal value As Short)
            ' Any Short value is stored with no range check. Only the value 1 makes IsCulvertLarge
            ' True.
            m_CulvertSize = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public ReadOnly Property IsCulvertLarge() As Boolean
        Get
            ' True only for a size of exactly 1. Sizes such as 0, 2 or negative values all return
            ' False.
            If m_CulvertSize = 1 Then IsCulvertLarge = True Else IsCulvertLarge = False
        End Get
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property ExtWd() As Double
        Get
            ' The getter and setter pairs in this region store and return values without change.
            ' None of them rounds, clamps or converts units.
            ExtWd = m_ExtWd
        End Get
        Set(ByVal value As Double)
            ' The setter stores the value without a check, so negative or zero widths are
            ' accepted.
            m_ExtWd = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property IntHt() As Double
        Get
            IntHt = m_IntHt
        End Get
        Set(ByVal value As Double)
            m_IntHt = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property DeckThick() As Double
        Get
            DeckThick = m_DeckThick
        End Get
        Set(ByVal value As Double)
            m_DeckThick = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property LegThick() As Double
        Get
            LegThick = m_LegThick
        End Get
        Set(ByVal value As Double)
            m_LegThick = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property HeadHt() As Double
        Get
            HeadHt = m_HeadHt
        End Get
        Set(ByVal value As Double)
            m_HeadHt = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property HeadWd() As Double
        Get
            HeadWd = m_HeadWd
        End Get
        Set(ByVal value As Double)
            m_HeadWd = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property gap() As Double
        Get
            ' The name is lower case, but VB resolves names without regard to case, so callers may
            ' write Gap.
            gap = m_Gap
        End Get
        Set(ByVal value As Double)
            m_Gap = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property WingWd() As Double
        Get
            WingWd = m_WingWd
        End Get
        Set(ByVal value As Double)
            m_WingWd = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property WingSlope() As Double
        Get
            ' Stored as given, with no check on sign or size.
            WingSlope = m_WingSlope
        End Get
        Set(ByVal value As Double)
            m_WingSlope = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property Wing1DthBelowGrd() As Double
        Get
            Wing1DthBelowGrd = m_Wing1DthBelowGrd
        End Get
        Set(ByVal value As Double)
            m_Wing1DthBelowGrd = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property Wing2DthBelowGrd() As Double
        Get
            Wing2DthBelowGrd = m_Wing2DthBelowGrd
        End Get
        Set(ByVal value As Double)
            m_Wing2DthBelowGrd = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property Wing3DthBelowGrd() As Double
        Get
            Wing3DthBelowGrd = m_Wing3DthBelowGrd
        End Get
        Set(ByVal value As Double)
            m_Wing3DthBelowGrd = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property MinApronLen() As Double
        Get
            ' Independent of CSPIPApronLen, since each apron length has its own field.
            MinApronLen = m_MinApronLen
        End Get
        Set(ByVal value As Double)
            m_MinApronLen = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property FootWd() As Double
        Get
            FootWd = m_FootWd
        End Get
        Set(ByVal value As Double)
            m_FootWd = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property FootDth() As Double
        Get
            FootDth = m_FootDth
        End Get
        Set(ByVal value As Double)
            m_FootDth = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property FootOH() As Double
        Get
            FootOH = m_FootOH
        End Get
        Set(ByVal value As Double)
            m_FootOH = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property ADim() As Double
        Get
            ADim = m_ADim
        End Get
        Set(ByVal value As Double)
            m_ADim = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property FDim() As Double
        Get
            FDim = m_FDim
        End Get
        Set(ByVal value As Double)
            m_FDim = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property HaunchWd() As Double
        Get
            HaunchWd = m_HaunchWd
        End Get
        Set(ByVal value As Double)
            m_HaunchWd = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property HaunchDth() As Double
        Get
            HaunchDth = m_HaunchDth
        End Get
        Set(ByVal value As Double)
            m_HaunchDth = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property BedThick() As Double
        Get
            ' Separate from CSPIPBedThickFirm and CSPIPBedThickRock; setting one bed thickness
            ' does not touch the others.
            BedThick = m_BedThick
        End Get
        Set(ByVal value As Double)
            m_BedThick = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property SlabWd() As Double
        Get
            SlabWd = m_SlabWd
        End Get
        Set(ByVal value As Double)
            m_SlabWd = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property SlabThick() As Double
        Get
            SlabThick = m_SlabThick
        End Get
        Set(ByVal value As Double)
            m_SlabThick = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property SlabOH() As Double
        Get
            SlabOH = m_SlabOH
        End Get
        Set(ByVal value As Double)
            m_SlabOH = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property BaseThick() As Double
        Get
            BaseThick = m_BaseThick
        End Get
        Set(ByVal value As Double)
            m_BaseThick = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property BaseThickAg() As Double
        Get
            BaseThickAg = m_BaseThickAg
        End Get
        Set(ByVal value As Double)
            m_BaseThickAg = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property BaseFabric() As String
        Get
            ' Returns "" on a fresh object, as set by ClassInitialize.
            BaseFabric = m_BaseFabric
        End Get
        Set(ByVal value As String)
            m_BaseFabric = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property NoOfBaseReoLayers() As Short
        Get
            NoOfBaseReoLayers = m_NoOfBaseReoLayers
        End Get
        Set(ByVal value As Short)
            ' Stores any Short, including 0 and negative values.
            m_NoOfBaseReoLayers = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property BaseOH() As Double
        Get
            BaseOH = m_BaseOH
        End Get
        Set(ByVal value As Double)
            m_BaseOH = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property ReoCover() As Double
        Get
            ' Separate from BaseReoCov, which has its own field and property.
            ReoCover = m_ReoCover
        End Get
        Set(ByVal value As Double)
            m_ReoCover = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property QDim() As Double
        Get
            QDim = m_QDim
        End Get
        Set(ByVal value As Double)
            m_QDim = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property X1Dim() As Double
        Get
            X1Dim = m_X1Dim
        End Get
        Set(ByVal value As Double)
            m_X1Dim = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property X2Dim() As Double
        Get
            X2Dim = m_X2Dim
        End Get
        Set(ByVal value As Double)
            m_X2Dim = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property X3Dim() As Double
        Get
            X3Dim = m_X3Dim
        End Get
        Set(ByVal value As Double)
            m_X3Dim = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property NibWd() As Double
        Get
            NibWd = m_NibWd
        End Get
        Set(ByVal value As Double)
            m_NibWd = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property NibDth() As Double
        Get
            NibDth = m_NibDth
        End Get
        Set(ByVal value As Double)
            m_NibDth = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property NibReoGap() As Double
        Get
            NibReoGap = m_NibReoGap
        End Get
        Set(ByVal value As Double)
            m_NibReoGap = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property RecessOh() As Double
        Get
            RecessOh = m_RecessOh
        End Get
        Set(ByVal value As Double)
            m_RecessOh = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property RecessDth() As Double
        Get
            RecessDth = m_RecessDth
        End Get
        Set(ByVal value As Double)
            m_RecessDth = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property BaseSecCen() As Double
        Get
            BaseSecCen = m_BaseSecCen
        End Get
        Set(ByVal value As Double)
            m_BaseSecCen = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property BaseReoCov() As Double
        Get
            BaseReoCov = m_BaseReoCov
        End Get
        Set(ByVal value As Double)
            m_BaseReoCov = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property NibReoWd() As Double
        Get
            ' Returns 200 on a fresh object until a caller sets a different value.
            NibReoWd = m_NibReoWd
        End Get
        Set(ByVal value As Double)
            m_NibReoWd = value
        End Set
    End Property

    ''' --------------------------------------------------------------------------------
    Public Property CSPIPGapNestable() As Double
        Get
            ' The public name drops the underscore of the field name; the stored value is the
            ' same.
            CSPIPGapNestable = m_CSPIPGap_Nestable
        End Get
        Set(ByVal value As Double)
            m_CSPIPGap_Nestable = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property CSPIPGapHelical() As Double
        Get
            CSPIPGapHelical = m_CSPIPGap_Helical
        End Get
        Set(ByVal value As Double)
            m_CSPIPGap_Helical = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property CSPIPBedThickFirm() As Double
        Get
            CSPIPBedThickFirm = m_CSPIPBedThick_Firm
        End Get
        Set(ByVal value As Double)
            m_CSPIPBedThick_Firm = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property CSPIPBedThickRock() As Double
        Get
            CSPIPBedThickRock = m_CSPIPBedThick_Rock
        End Get
        Set(ByVal value As Double)
            m_CSPIPBedThick_Rock = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property CSPIPBedOhEmb() As Double
        Get
            CSPIPBedOhEmb = m_CSPIPBedOh_Emb
        End Get
        Set(ByVal value As Double)
            m_CSPIPBedOh_Emb = value
        End Set
    End Property


    ''' --------------------------------------------------------------------------------
    Public Property CSPIPBedOhTrenchMin() As Double
        Get
            ' The minimum and maximum are stored independently, and neither setter looks at the
            ' other.
            CSPIPBedOhTrenchMin = m_CSPIPBedOh_Trench_Min
        End Get
        Set(ByVal value As Double)
            m_CSPIPBedOh_Trench_Min = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property CSPIPBedOhTrenchMax() As Double
        Get
            CSPIPBedOhTrenchMax = m_CSPIPBedOh_Trench_Max
        End Get
        Set(ByVal value As Double)
            m_CSPIPBedOh_Trench_Max = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property CSPIPOverlayCover() As Double
        Get
            ' CSPIPOverlayCover and its nestable and helical variants are three separate fields,
            ' so setting one leaves the other two unchanged.
            CSPIPOverlayCover = m_CSPIPOverlayCover
        End Get
        Set(ByVal value As Double)
            m_CSPIPOverlayCover = value
        End Set
    End Property

    ''' --------------------------------------------------------------------------------
    Public Property CSPIPOverlayCoverNestable() As Double
        Get
            CSPIPOverlayCoverNestable = m_CSPIPOverlayCover_nestable
        End Get
        Set(ByVal value As Double)
            m_CSPIPOverlayCover_nestable = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property CSPIPOverlayCoverHelical() As Double
        Get
            CSPIPOverlayCoverHelical = m_CSPIPOverlayCover_helical
        End Get
        Set(ByVal value As Double)
            m_CSPIPOverlayCover_helical = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property CSPIPApronLen() As Double
        Get
            CSPIPApronLen = m_CSPIPApronLen
        End Get
        Set(ByVal value As Double)
            m_CSPIPApronLen = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property CSPIPHeadDist() As Double
        Get
            CSPIPHeadDist = m_CSPIPHeadDist
        End Get
        Set(ByVal value As Double)
            m_CSPIPHeadDist = value
        End Set
    End Property

    ''' --------------------------------------------------------------------------------
    Default Public Property Bdim_RCP_PRECAST(ByVal I As Short) As Double
        Get
            ' Indices outside 0 to 2 are ignored rather than raising an error. The getter then
            ' returns 0 and the setter discards the value. This is the Default property, so obj(i)
            ' reads and writes this dimension. The other indexed precast dimensions below follow
            ' the same index rule.
            If I >= 0 And I <= 2 Then Bdim_RCP_PRECAST = m_Bdim_RCP_PRECAST(I)
        End Get
        Set(ByVal value As Double)
            If I >= 0 And I <= 2 Then m_Bdim_RCP_PRECAST(I) = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property Cdim_RCP_PRECAST(ByVal I As Short) As Double
        Get
            ' And does not short-circuit, so both comparisons are evaluated. For I = 3 the test is
            ' True And False, so the getter leaves its return value at 0.
            If I >= 0 And I <= 2 Then Cdim_RCP_PRECAST = m_Cdim_RCP_PRECAST(I)
        End Get
        Set(ByVal value As Double)
            ' An out-of-range index such as -1 leaves all three entries unchanged.
            If I >= 0 And I <= 2 Then m_Cdim_RCP_PRECAST(I) = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property Ddim_RCP_PRECAST(ByVal I As Short) As Double
        Get
            If I >= 0 And I <= 2 Then Ddim_RCP_PRECAST = m_Ddim_RCP_PRECAST(I)
        End Get
        Set(ByVal value As Double)
            If I >= 0 And I <= 2 Then m_Ddim_RCP_PRECAST(I) = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property Edim_RCP_PRECAST(ByVal I As Short) As Double
        Get
            If I >= 0 And I <= 2 Then Edim_RCP_PRECAST = m_Edim_RCP_PRECAST(I)
        End Get
        Set(ByVal value As Double)
            If I >= 0 And I <= 2 Then m_Edim_RCP_PRECAST(I) = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property Fdim_RCP_PRECAST(ByVal I As Short) As Double
        Get
            If I >= 0 And I <= 2 Then Fdim_RCP_PRECAST = m_Fdim_RCP_PRECAST(I)
        End Get
        Set(ByVal value As Double)
            If I >= 0 And I <= 2 Then m_Fdim_RCP_PRECAST(I) = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property Gdim_RCP_PRECAST(ByVal I As Short) As Double
        Get
            If I >= 0 And I <= 2 Then Gdim_RCP_PRECAST = m_Gdim_RCP_PRECAST(I)
        End Get
        Set(ByVal value As Double)
            If I >= 0 And I <= 2 Then m_Gdim_RCP_PRECAST(I) = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property Hdim_RCP_PRECAST(ByVal I As Short) As Double
        Get
            ' Last of the seven indexed RCP letter arrays, with the same 0 to 2 guard.
            If I >= 0 And I <= 2 Then Hdim_RCP_PRECAST = m_Hdim_RCP_PRECAST(I)
        End Get
        Set(ByVal value As Double)
            If I >= 0 And I <= 2 Then m_Hdim_RCP_PRECAST(I) = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property T1_dim_RCP_PRECAST() As Double
        Get
            ' Single values with no index, unlike the RCP letter arrays.
            T1_dim_RCP_PRECAST = m_T1_dim_RCP_PRECAST
        End Get
        Set(ByVal value As Double)
            m_T1_dim_RCP_PRECAST = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property T2_dim_RCP_PRECAST() As Double
        Get
            T2_dim_RCP_PRECAST = m_T2_dim_RCP_PRECAST
        End Get
        Set(ByVal value As Double)
            m_T2_dim_RCP_PRECAST = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property T3_dim_RCP_PRECAST() As Double
        Get
            T3_dim_RCP_PRECAST = m_T3_dim_RCP_PRECAST
        End Get
        Set(ByVal value As Double)
            m_T3_dim_RCP_PRECAST = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property T4_dim_RCP_PRECAST() As Double
        Get
            T4_dim_RCP_PRECAST = m_T4_dim_RCP_PRECAST
        End Get
        Set(ByVal value As Double)
            m_T4_dim_RCP_PRECAST = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property T5_dim_RCP_PRECAST() As Double
        Get
            T5_dim_RCP_PRECAST = m_T5_dim_RCP_PRECAST
        End Get
        Set(ByVal value As Double)
            m_T5_dim_RCP_PRECAST = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property T6_dim_RCP_PRECAST() As Double
        Get
            T6_dim_RCP_PRECAST = m_T6_dim_RCP_PRECAST
        End Get
        Set(ByVal value As Double)
            m_T6_dim_RCP_PRECAST = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property BDim_RCBC_PRECAST() As Double
        Get
            ' One value per letter, so no index guard is needed.
            BDim_RCBC_PRECAST = m_BDim_RCBC_PRECAST
        End Get
        Set(ByVal value As Double)
            m_BDim_RCBC_PRECAST = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property CDim_RCBC_PRECAST() As Double
        Get
            CDim_RCBC_PRECAST = m_CDim_RCBC_PRECAST
        End Get
        Set(ByVal value As Double)
            m_CDim_RCBC_PRECAST = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property EDim_RCBC_PRECAST() As Double
        Get
            EDim_RCBC_PRECAST = m_EDim_RCBC_PRECAST
        End Get
        Set(ByVal value As Double)
            m_EDim_RCBC_PRECAST = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property FDim_RCBC_PRECAST() As Double
        Get
            FDim_RCBC_PRECAST = m_FDim_RCBC_PRECAST
        End Get
        Set(ByVal value As Double)
            m_FDim_RCBC_PRECAST = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property GDim_RCBC_PRECAST() As Double
        Get
            GDim_RCBC_PRECAST = m_GDim_RCBC_PRECAST
        End Get
        Set(ByVal value As Double)
            m_GDim_RCBC_PRECAST = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property HDim_RCBC_PRECAST() As Double
        Get
            HDim_RCBC_PRECAST = m_HDim_RCBC_PRECAST
        End Get
        Set(ByVal value As Double)
            m_HDim_RCBC_PRECAST = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property KDim_RCBC_PRECAST() As Double
        Get
            KDim_RCBC_PRECAST = m_KDim_RCBC_PRECAST
        End Get
        Set(ByVal value As Double)
            m_KDim_RCBC_PRECAST = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property BaseThick_Precast() As Double
        Get
            ' Returns only the precast base thickness. BaseThick and BaseThickAg are read through
            ' their own properties.
            BaseThick_Precast = m_BaseThick_Precast
        End Get
        Set(ByVal value As Double)
            m_BaseThick_Precast = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property T1_dim_RCBC_PRECAST() As Double
        Get
            ' The RCBC T values are single numbers, stored and returned without change.
            T1_dim_RCBC_PRECAST = m_T1_dim_RCBC_PRECAST
        End Get
        Set(ByVal value As Double)
            m_T1_dim_RCBC_PRECAST = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property T2_dim_RCBC_PRECAST() As Double
        Get
            T2_dim_RCBC_PRECAST = m_T2_dim_RCBC_PRECAST
        End Get
        Set(ByVal value As Double)
            m_T2_dim_RCBC_PRECAST = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property T3_dim_RCBC_PRECAST() As Double
        Get
            T3_dim_RCBC_PRECAST = m_T3_dim_RCBC_PRECAST
        End Get
        Set(ByVal value As Double)
            m_T3_dim_RCBC_PRECAST = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property T4_dim_RCBC_PRECAST() As Double
        Get
            T4_dim_RCBC_PRECAST = m_T4_dim_RCBC_PRECAST
        End Get
        Set(ByVal value As Double)
            m_T4_dim_RCBC_PRECAST = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property T5_dim_RCBC_PRECAST() As Double
        Get
            T5_dim_RCBC_PRECAST = m_T5_dim_RCBC_PRECAST
        End Get
        Set(ByVal value As Double)
            m_T5_dim_RCBC_PRECAST = value
        End Set
    End Property
    ''' --------------------------------------------------------------------------------
    Public Property T6_dim_RCBC_PRECAST() As Double
        Get
            T6_dim_RCBC_PRECAST = m_T6_dim_RCBC_PRECAST
        End Get
        Set(ByVal value As Double)
            ' Each setter in this region only stores its value and raises no change notice, so
            ' other objects learn of a change only by reading the property again.
            m_T6_dim_RCBC_PRECAST = value
        End Set
    End Property
#End Region

End Class

' Loads a culvert standard specification from a line-based text file, decrypting it to a temporary
' file first when asked. The result is a 1-based list of CulvertDimClass rows plus single
' reinforcing, wingwall, apron, backfill and standard-item objects. LoadFromFile resets everything
' through Initialize, then scans for "{START_...}" header lines and classifies each with
' DataSectionType. Each section is read up to its end marker: culvert rows go to the per-type
' AddCulvert_* parsers, and key=value lines go to the shared sub-objects. Dimensions in the file
' are millimetres, and most are divided by 1000 so they are stored in metres. Callers read
' culverts through CulvertDim or its aliases, and the sub-objects through read-only properties
' that return the live instances.
Imports System.IO
Imports CulvertLibrary
Imports CulvertLibrary.Extensions
Public Class StdSpecDataClass
    'Culvert crossing specifications
    '1.Culvert Cross Section : must at least have one section in the file  	'
    '2.Wing dimensions : one type, straight hdwl, 27 dimensions
    '	  these 27 dimensions will represent Wingwall Type 1
    '3.	Apron Dimension: only one type of dimension is included
    '4.	Reinforcing Dimension: D6 rod, N16 Bar and all other dimensions
    '5.	Backfill Dimension: A, B and C values
    ' std spec is read in from a text file.
    '
    Private Const NOOFDIMENSIONS_RCP As Short = 27		 'Culvert Dimension
    ''' <summary>
    ''' Minimum field counts for a culvert row of each type. A row with fewer fields is dropped by
    ''' the matching AddCulvert_* method. A row with more fields is treated as also carrying a
    ''' bracketed list of like culvert types.
    ''' </summary>
    Private Const NOOFDIMENSIONS_RCBC As Short = 37		 'Culvert Dimension
    Private Const NOOFDIMENSIONS_CSPIP As Short = 26		 'Culvert Dimension
    Private Const NOOFDIMENSIONS_RCP_PRECAST As Short = 35	 'Culvert Dimension
    Private Const NOOFDIMENSIONS_RCBC_PRECAST As Short = 32	 'Culvert Dimension
    ''' <summary>
    ''' Exact field count for a wing reo set.
    ''' </summary>
    Private Const NOOFDIMENSIONS_WingwallReoSet As Short = 16
    ''' <summary>
    ''' Exact field count for a wing angle row: minimum skew, maximum skew and two wing angles. Rows
    ''' with any other count are skipped.
    ''' </summary>
    Private Const NOOFDIMENSIONS_WingwallAngles As Short = 4
    ''' <summary>
    ''' Codes returned by DataSectionType. SECTIONTYPE_NONE means the header matched no known
    ''' section, so LoadFromFile does nothing with it, and the outer loop skips its body lines
    ''' because they do not start with "{START_".
    ''' </summary>
    Private Const SECTIONTYPE_NONE As Short = 0
    Private Const SECTIONTYPE_CULVERT_DIM As Short = 1
    Private Const SECTIONTYPE_WINGWALL_DIM As Short = 2	  'Wingwall Dimension
    Private Const SECTIONTYPE_APRON_DIM As Short = 3 	  'Apron Dimension
    Private Const SECTIONTYPE_REINFORCING_DIM As Short = 4   'Reo Dimension
    Private Const SECTIONTYPE_BACKFILL_DIM As Short = 5	  'Backfill
    Private Const SECTIONTYPE_ITEM_NO As Short = 6		 'Item no
    Private Const SECTIONTYPE_VERSION_NO As Short = 7	 'Spec_version_no	
    '
    Private m_CulvertList() As CulvertDimClass 'index 0 not used, noofculverts = ubound(mculvertlist)
    Private m_ReoData As ReoDataClass
    Private m_WingwallData As WingwallDataClass
    Private m_ApronData As ApronDataClass
    Private m_BackfillData As BackfillDataClass
    Private m_Standard_Item As StandardItemClass
    ''' <summary>
    ''' Per-type counts kept beside the list. The RCP, RCBC and CSPl.P counts are raised only by
    ''' their row parsers and lowered by DeleteCulvert, so culverts added through the public
    ''' AddCulvert, including those added by CopyDataTo, do not change them.
    ''' </summary>
    Private m_NoofCulverts_RCP As Short
    Private m_NoofCulverts_RCBC As Short
    Private m_NoofCulverts_CSPIP As Short

    Private m_NoofCulverts_RCP_PRECAST As Short		'Noof of precast group of culverts
    Private m_NoofCulverts_RCBC_PRECAST As Short	'Noof of precast group of culverts
    ''' <summary>
    ''' Text of the VERSION_NO entry. Initialize sets it to "1", so a file without a version section
    ''' reports "1".
    ''' </summary>
    Private m_Version_No As String

    ''' <summary>
    ''' The constructor leaves an empty specification: no culverts and fresh sub-objects.
    ''' </summary>
    Public Sub New()
        Call Initialize()
    End Sub

    ''' <summary>
    ''' Resets the specification. It drops all references through CleanUpClass, recreates the
    ''' culvert array with only the unused slot 0, and builds new sub-objects. Anyone still holding
    ''' a ReoData, WingwallData, ApronData, BackfillData or Standard_Item reference from before
    ''' keeps the old object, which no longer belongs to this instance.
    ''' </summary>
    Public Sub Initialize()
        Call CleanUpClass()
        ' A one-element array has upper bound 0, which NoOfCulverts reports as zero culverts.
        ReDim m_CulvertList(0)
        m_ReoData = New ReoDataClass
        m_WingwallData = New WingwallDataClass
        m_ApronData = New ApronDataClass
        m_BackfillData = New BackfillDataClass
        m_Standard_Item = New StandardItemClass
        m_NoofCulverts_RCP = 0
        m_NoofCulverts_RCBC = 0
        m_NoofCulverts_CSPIP = 0
        m_Version_No = "1"
    End Sub
    ''' <summary>
    ''' Copies this specification into destObj. destObj is cleared first, so anything it held is
    ''' discarded. For each culvert a new slot is added to destObj and filled by
    ''' CulvertDimClass.CopyDataTo. Then each sub-object copies itself into the fresh one that
    ''' destObj.Initialize created.
    ''' </summary>
    Public Sub CopyDataTo(ByRef destObj As StdSpecDataClass)
        Dim i As Short
        destObj.Initialize()
        For i = 1 To Me.NoOfCulverts
            ' AddCulvert must run before the copy, because CulvertDim(i) returns Nothing for an
            ' index above NoOfCulverts.
            destObj.AddCulvert()
            Me.CulvertDim(i).CopyDataTo(destObj.CulvertDim(i))
        Next
        ' The targets are the instances destObj.Initialize just created, so the sub-objects
        ' destObj held before this call are not written to.
        Me.ReoData.CopyDataTo(destObj.ReoData)
        Me.WingwallData.CopyDataTo(destObj.WingwallData)
        Me.ApronData.CopyDataTo(destObj.ApronData)
        Me.BackfillData.CopyDataTo(destObj.BackfillData)
        Me.Standard_Item.CopyDataTo(destObj.Standard_Item)
    End Sub

    ''' <summary>
    ''' Releases every culvert reference and sub-object so Initialize starts from nothing. The array
    ''' itself is left for Initialize to replace.
    ''' </summary>
    Private Sub CleanUpClass()
        Dim i As Short
        If Not m_CulvertList Is Nothing Then
            For i = 0 To m_CulvertList.Length - 1
                m_CulvertList(i) = Nothing
            Next
        End If
        If m_ReoData IsNot Nothing Then
            m_ReoData = Nothing
        End If
        If m_WingwallData IsNot Nothing Then
            m_WingwallData = Nothing
        End If
        If m_ApronData IsNot Nothing Then
            m_ApronData = Nothing
        End If
        If m_BackfillData IsNot Nothing Then
            m_BackfillData = Nothing
        End If
        If m_Standard_Item IsNot Nothing Then
            m_Standard_Item = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Classifies a header line by its prefix only. The upper-cased text is compared with
    ''' upper-cased patterns, so letter case in the file does not matter. Example:
    ''' "{start_Apron_Data}" becomes "{START_APRON_DATA}", matches "{START_APRON_*" and returns
    ''' SECTIONTYPE_APRON_DIM. A line matching none of the patterns returns SECTIONTYPE_NONE.
    ''' LoadFromFile checks the full header text before it reads the section body.
    ''' </summary>
    Private Function DataSectionType(ByRef strText As String) As Short
        Dim strTemp As String
        strTemp = UCase(strText)
        DataSectionType = SECTIONTYPE_NONE
        If (strTemp Like UCase("{START_CulvertType_*")) Then
            DataSectionType = SECTIONTYPE_CULVERT_DIM
        ElseIf (strTemp Like UCase("{START_WINGWALL_*")) Then
            DataSectionType = SECTIONTYPE_WINGWALL_DIM
        ElseIf (strTemp Like UCase("{START_APRON_*")) Then
            DataSectionType = SECTIONTYPE_APRON_DIM
        ElseIf (strTemp Like UCase("{START_REINFORCING_*")) Then
            DataSectionType = SECTIONTYPE_REINFORCING_DIM
        ElseIf (strTemp Like UCase("{START_Backfill_*")) Then
            DataSectionType = SECTIONTYPE_BACKFILL_DIM
        ElseIf (strTemp Like UCase("{START_STANDARD_ITEM_*")) Then
            DataSectionType = SECTIONTYPE_ITEM_NO
        ElseIf (strTemp Like UCase("{START_VERSION_*")) Then
            DataSectionType = SECTIONTYPE_VERSION_NO	       'Spec_version_no
        End If
    End Function

    ''' <summary>
    ''' Parses one RCP row. Field 1 is the culvert ID and field 2 the size flag. Fields 3 to 27 are
    ''' dimensions in mm stored in metres, except field 17, the wing slope, which is stored as
    ''' given. A row with fewer than 27 fields is ignored and no culvert is added. Example: an ExtWd
    ''' field of "1500" is stored as 1.5.
    ''' </summary>
    Private Sub AddCulvert_RCP(ByRef strText As String)
        'dimensions for RCP type :             R C B A B 
        'dimensions +Culvert_type + Dimensions
        'dimensions are allowed to be greater than default ones.
        'All dimensions in mm on the text file input
        'converted to m before storing.
        If GetNoOfArgs(strText) < NOOFDIMENSIONS_RCP Then Return
        ' AddCulvert appends a new CulvertDimClass, so every following m_CulvertList(NoOfCulverts)
        ' refers to that new entry. It must run before the assignments below.
        AddCulvert()
        m_NoofCulverts_RCP = m_NoofCulverts_RCP + 1
        m_CulvertList(NoOfCulverts).CulvertType = "RCP"
        m_CulvertList(NoOfCulverts).LikeCulvertType = "RCP"
        m_CulvertList(NoOfCulverts).CulvertID = GetArg(strText, 1)
        ' A size field of "L" or "l" sets CulvertSize to 1; any other text sets 0.
        m_CulvertList(NoOfCulverts).CulvertSize = IIf(UCase(GetArg(strText, 2)) = "L", 1, 0)
        ' Every dimension goes through CDbl, so a non-numeric field throws and ends the load in
        ' LoadFromFile's handler. The culvert already appended stays in the list, with only the
        ' fields set before the failure.
        m_CulvertList(NoOfCulverts).ExtWd = CDbl(GetArg(strText, 3)) / 1000
        m_CulvertList(NoOfCulverts).IntHt = CDbl(GetArg(strText, 4)) / 1000
        m_CulvertList(NoOfCulverts).DeckThick = CDbl(GetArg(strText, 5)) / 1000
        m_CulvertList(NoOfCulverts).LegThick = CDbl(GetArg(strText, 6)) / 1000
        m_CulvertList(NoOfCulverts).HeadHt = CDbl(GetArg(strText, 7)) / 1000
        m_CulvertList(NoOfCulverts).HeadWd = CDbl(GetArg(strText, 8)) / 1000
        m_CulvertList(NoOfCulverts).gap = CDbl(GetArg(strText, 9)) / 1000
        m_CulvertList(NoOfCulverts).ADim = CDbl(GetArg(strText, 10)) / 1000
        m_CulvertList(NoOfCulverts).FDim = CDbl(GetArg(strText, 11)) / 1000
        m_CulvertList(NoOfCulverts).FootWd = CDbl(GetArg(strText, 12)) / 1000
        m_CulvertList(NoOfCulverts).FootDth = CDbl(GetArg(strText, 13)) / 1000
        m_CulvertList(NoOfCulverts).FootOH = CDbl(GetArg(strText, 14)) / 1000
        m_CulvertList(NoOfCulverts).MinApronLen = CDbl(GetArg(strText, 15)) / 1000
        m_CulvertList(NoOfCulverts).WingWd = CDbl(GetArg(strText, 16)) / 1000
        ' The wing slope is the one dimension-like field on this row stored without the /1000
        ' scaling.
        m_CulvertList(NoOfCulverts).WingSlope = CDbl(GetArg(strText, 17))
        m_CulvertList(NoOfCulverts).Wing1DthBelowGrd = CDbl(GetArg(strText, 18)) / 1000
        m_CulvertList(NoOfCulverts).Wing2DthBelowGrd = CDbl(GetArg(strText, 19)) / 1000
        m_CulvertList(NoOfCulverts).Wing3DthBelowGrd = CDbl(GetArg(strText, 20)) / 1000
        ' Fields 21 to 24 are only converted into dblTemp, but a non-numeric value there still
        ' throws and ends the load.
        Dim dblTemp As Double
        dblTemp = CDbl(GetArg(strText, 21)) / 1000		 'reocover
        dblTemp = CDbl(GetArg(strText, 22)) / 1000		 'Rod diameter
        dblTemp = CDbl(GetArg(strText, 23)) / 1000		 'BarB
        dblTemp = CDbl(GetArg(strText, 24)) / 1000		 'BarC
        m_CulvertList(NoOfCulverts).HaunchWd = CDbl(GetArg(strText, 25)) / 1000	   'HaunchWd
        m_CulvertList(NoOfCulverts).HaunchDth = CDbl(GetArg(strText, 26)) / 1000	   'HaunchDth
        m_CulvertList(NoOfCulverts).BedThick = CDbl(GetArg(strText, 27)) / 1000		 'BedThick
        'Collect the allowable culvet types, defaults already stored
        If GetNoOfArgs(strText) > NOOFDIMENSIONS_RCP Then
            m_CulvertList(NoOfCulverts).LikeCulvertType = LikeCulvertType(strText)	 'LCType
        End If
    End Sub
    ''' <summary>
    ''' Parses one RCP_PRECAST row of at least 35 fields, all in mm and stored in metres. The order
    ''' is: ID, external width, internal height, deck thickness, gap, seven three-value groups, T1
    ''' to T6, haunch width and depth, and bed thickness. CulvertSize is fixed at 1, and LegThick is
    ''' copied from DeckThick because the row has no separate leg thickness.
    ''' </summary>
    Private Sub AddCulvert_RCP_PRECAST(ByVal strText As String)
        ' Trace output goes to whatever trace listeners are configured and has no effect on
        ' parsing.
        Trace.WriteLine("Enter addculvert_rcp_precast")
        If GetNoOfArgs(strText) < NOOFDIMENSIONS_RCP_PRECAST Then Return
        AddCulvert()
        m_NoofCulverts_RCP_PRECAST = m_NoofCulverts_RCP_PRECAST + 1
        m_CulvertList(NoOfCulverts).CulvertType = "RCP_PRECAST"
        m_CulvertList(NoOfCulverts).LikeCulvertType = "RCP_PRECAST"
        m_CulvertList(NoOfCulverts).CulvertID = GetArg(strText, 1)
        m_CulvertList(NoOfCulverts).CulvertSize = 1
        ' Unlike RCP rows, precast rows carry no size flag, so field 2 is already the external
        ' width.
        m_CulvertList(NoOfCulverts).ExtWd = CDbl(GetArg(strText, 2)) / 1000
        m_CulvertList(NoOfCulverts).IntHt = CDbl(GetArg(strText, 3)) / 1000
        m_CulvertList(NoOfCulverts).DeckThick = CDbl(GetArg(strText, 4)) / 1000
        m_CulvertList(NoOfCulverts).LegThick = m_CulvertList(NoOfCulverts).DeckThick
        m_CulvertList(NoOfCulverts).gap = CDbl(GetArg(strText, 5)) / 1000
        Dim i As Short
        For i = 0 To 2
            ' Fields 6 to 26 come in seven groups of three, B, C, D, E, F, G and H, each filling
            ' indexes 0 to 2. Example: Cdim_RCP_PRECAST(1) comes from field 10.
            m_CulvertList(NoOfCulverts).Bdim_RCP_PRECAST(i) = CDbl(GetArg(strText, 6 + i)) / 1000
        Next
        For i = 0 To 2
            m_CulvertList(NoOfCulverts).Cdim_RCP_PRECAST(i) = CDbl(GetArg(strText, 9 + i)) / 1000
        Next
        For i = 0 To 2
            m_CulvertList(NoOfCulverts).Ddim_RCP_PRECAST(i) = CDbl(GetArg(strText, 12 + i)) / 1000
        Next
        For i = 0 To 2
            m_CulvertList(NoOfCulverts).Edim_RCP_PRECAST(i) = CDbl(GetArg(strText, 15 + i)) / 1000
        Next
        For i = 0 To 2
            m_CulvertList(NoOfCulverts).Fdim_RCP_PRECAST(i) = CDbl(GetArg(strText, 18 + i)) / 1000
        Next
        For i = 0 To 2
            m_CulvertList(NoOfCulverts).Gdim_RCP_PRECAST(i) = CDbl(GetArg(strText, 21 + i)) / 1000
        Next
        For i = 0 To 2
            m_CulvertList(NoOfCulverts).Hdim_RCP_PRECAST(i) = CDbl(GetArg(strText, 24 + i)) / 1000
        Next
        ' T1 to T6 come straight after the last group, in fields 27 to 32.
        m_CulvertList(NoOfCulverts).T1_dim_RCP_PRECAST = CDbl(GetArg(strText, 27)) / 1000
        m_CulvertList(NoOfCulverts).T2_dim_RCP_PRECAST = CDbl(GetArg(strText, 28)) / 1000
        m_CulvertList(NoOfCulverts).T3_dim_RCP_PRECAST = CDbl(GetArg(strText, 29)) / 1000
        m_CulvertList(NoOfCulverts).T4_dim_RCP_PRECAST = CDbl(GetArg(strText, 30)) / 1000
        m_CulvertList(NoOfCulverts).T5_dim_RCP_PRECAST = CDbl(GetArg(strText, 31)) / 1000
        m_CulvertList(NoOfCulverts).T6_dim_RCP_PRECAST = CDbl(GetArg(strText, 32)) / 1000
        m_CulvertList(NoOfCulverts).HaunchWd = CDbl(GetArg(strText, 33)) / 1000	   'HaunchWd
        m_CulvertList(NoOfCulverts).HaunchDth = CDbl(GetArg(strText, 34)) / 1000	   'HaunchDth
        m_CulvertList(NoOfCulverts).BedThick = CDbl(GetArg(strText, 35)) / 1000		 'BedThick
        Trace.WriteLine("bedthick  read in=" & m_CulvertList(NoOfCulverts).BedThick)
        'Collect the allowable culvet types, defaults already stored
        If GetNoOfArgs(strText) > NOOFDIMENSIONS_RCP_PRECAST Then
            m_CulvertList(NoOfCulverts).LikeCulvertType = LikeCulvertType(strText)	 'LCType
        End If

    End Sub
    ''' <summary>
    ''' Parses one RCBC row of at least 37 fields. Most fields are mm stored in metres. Field 15,
    ''' the base fabric, is kept as text. Field 16, the number of base reinforcement layers, is
    ''' converted with CShort. Field 20, the wing slope, is stored unscaled. Example: a field 13 of
    ''' "250" gives BaseThick 0.25.
    ''' </summary>
    Private Sub AddCulvert_RCBC(ByVal strText As String)
        'dimensions for RCBC type:          DIM+Culvert_type+
        'dimensions +Culvert_type + Dimensions
        'dimensions are allowed to be greater than default ones.
        'All dimensions in mm on the text file input
        'converted to m before storing.
        If GetNoOfArgs(strText) < NOOFDIMENSIONS_RCBC Then Return
        AddCulvert()
        m_NoofCulverts_RCBC = m_NoofCulverts_RCBC + 1
        m_CulvertList(NoOfCulverts).CulvertType = "RCBC"
        m_CulvertList(NoOfCulverts).LikeCulvertType = "RCBC"
        m_CulvertList(NoOfCulverts).CulvertID = GetArg(strText, 1)
        ' Same size flag rule as RCP rows: "L" in either case gives 1.
        m_CulvertList(NoOfCulverts).CulvertSize = IIf(UCase(GetArg(strText, 2)) = "L", 1, 0)
        m_CulvertList(NoOfCulverts).ExtWd = CDbl(GetArg(strText, 3)) / 1000
        m_CulvertList(NoOfCulverts).IntHt = CDbl(GetArg(strText, 4)) / 1000
        m_CulvertList(NoOfCulverts).DeckThick = CDbl(GetArg(strText, 5)) / 1000
        m_CulvertList(NoOfCulverts).LegThick = CDbl(GetArg(strText, 6)) / 1000
        m_CulvertList(NoOfCulverts).HeadHt = CDbl(GetArg(strText, 7)) / 1000
        m_CulvertList(NoOfCulverts).HeadWd = CDbl(GetArg(strText, 8)) / 1000
        m_CulvertList(NoOfCulverts).gap = CDbl(GetArg(strText, 9)) / 1000
        m_CulvertList(NoOfCulverts).SlabWd = CDbl(GetArg(strText, 10)) / 1000
        m_CulvertList(NoOfCulverts).SlabThick = CDbl(GetArg(strText, 11)) / 1000
        m_CulvertList(NoOfCulverts).SlabOH = CDbl(GetArg(strText, 12)) / 1000
        m_CulvertList(NoOfCulverts).BaseThick = CDbl(GetArg(strText, 13)) / 1000
        m_CulvertList(NoOfCulverts).BaseThickAg = CDbl(GetArg(strText, 14)) / 1000
        m_CulvertList(NoOfCulverts).BaseFabric = GetArg(strText, 15)
        ' Text that is not a whole number here makes CShort throw, which ends the whole load
        ' through LoadFromFile's handler.
        m_CulvertList(NoOfCulverts).NoOfBaseReoLayers = CShort(GetArg(strText, 16))
        m_CulvertList(NoOfCulverts).BaseOH = CDbl(GetArg(strText, 17)) / 1000
        m_CulvertList(NoOfCulverts).MinApronLen = CDbl(GetArg(strText, 18)) / 1000
        m_CulvertList(NoOfCulverts).WingWd = CDbl(GetArg(strText, 19)) / 1000
        m_CulvertList(NoOfCulverts).WingSlope = CDbl(GetArg(strText, 20))
        m_CulvertList(NoOfCulverts).Wing1DthBelowGrd = CDbl(GetArg(strText, 21)) / 1000	   'Wing1DthBelGrd
        m_CulvertList(NoOfCulverts).Wing2DthBelowGrd = CDbl(GetArg(strText, 22)) / 1000	   'Wing2DthBelGrd
        m_CulvertList(NoOfCulverts).Wing3DthBelowGrd = CDbl(GetArg(strText, 23)) / 1000	   'Wing3DthBelGrd
        m_CulvertList(NoOfCulverts).QDim = CDbl(GetArg(strText, 24)) / 1000
        m_CulvertList(NoOfCulverts).X1Dim = CDbl(GetArg(strText, 25)) / 1000
        m_CulvertList(NoOfCulverts).X2Dim = CDbl(GetArg(strText, 26)) / 1000
        m_CulvertList(NoOfCulverts).X3Dim = CDbl(GetArg(strText, 27)) / 1000
        m_CulvertList(NoOfCulverts).ReoCover = CDbl(GetArg(strText, 28)) / 1000
        m_CulvertList(NoOfCulverts).NibWd = CDbl(GetArg(strText, 29)) / 1000	'NibWd
        m_CulvertList(NoOfCulverts).NibDth = CDbl(GetArg(strText, 30)) / 1000	'NibDth
        m_CulvertList(NoOfCulverts).NibReoGap = CDbl(GetArg(strText, 31)) / 1000
        m_CulvertList(NoOfCulverts).RecessOh = CDbl(GetArg(strText, 32)) / 1000
        m_CulvertList(NoOfCulverts).RecessDth = CDbl(GetArg(strText, 33)) / 1000
        Dim dblTemp As Double
        ' Field 34 is only converted into dblTemp, but it must still be numeric.
        dblTemp = CDbl(GetArg(strText, 34)) / 1000
        m_CulvertList(NoOfCulverts).BaseSecCen = CDbl(GetArg(strText, 35)) / 1000
        Trace.WriteLine("m_CulvertList(noofculverts).baseseccen" & m_CulvertList(NoOfCulverts).BaseSecCen)
        m_CulvertList(NoOfCulverts).BaseReoCov = CDbl(GetArg(strText, 36)) / 1000
        m_CulvertList(NoOfCulverts).NibReoWd = CDbl(GetArg(strText, 37)) / 1000
        'Collect the allowable culvet types, defaults already stored
        If GetNoOfArgs(strText) > NOOFDIMENSIONS_RCBC Then
            m_CulvertList(NoOfCulverts).LikeCulvertType = LikeCulvertType(strText)	 'LCType
        End If
    End Sub

    ''' <summary>
    ''' Parses one CSPl.P row of at least 26 fields. The span comes from the culvert ID itself, so
    ''' the ID must be numeric text in mm. Example: ID "1200" gives ExtWd 1.2 and IntHt 1.15, the
    ''' interior height being the span less 0.05 m. Leg and deck thickness are fixed at 0.025 m
    ''' rather than read from the row. Field 23, the wing slope, is stored unscaled.
    ''' </summary>
    Private Sub AddCulvert_CSPIP(ByRef strText As String)
        'dimensions for CSP type:StandardID+Span*1000
        ' +Culvert_type + Dimensions
        'dimensions are allowed to be greater than default ones.
        'All dimensions in mm on the text file input
        'converted to m before storing.
        If GetNoOfArgs(strText) < NOOFDIMENSIONS_CSPIP Then Return
        AddCulvert()
        m_NoofCulverts_CSPIP = m_NoofCulverts_CSPIP + 1
        ' The type text "CSPl.P" is the same string the section header uses and that DeleteCulvert
        ' tests when lowering the CSPl.P count.
        m_CulvertList(NoOfCulverts).CulvertType = "CSPl.P"
        m_CulvertList(NoOfCulverts).LikeCulvertType = "CSPl.P"
        m_CulvertList(NoOfCulverts).CulvertID = GetArg(strText, 1)
        m_CulvertList(NoOfCulverts).CulvertSize = IIf(UCase(GetArg(strText, 2)) = "L", 1, 0)
        m_CulvertList(NoOfCulverts).ExtWd = CDbl(m_CulvertList(NoOfCulverts).CulvertID) / 1000
        m_CulvertList(NoOfCulverts).IntHt = CDbl(m_CulvertList(NoOfCulverts).CulvertID) / 1000
        m_CulvertList(NoOfCulverts).IntHt = CDbl(m_CulvertList(NoOfCulverts).CulvertID) / 1000 - 0.05
        m_CulvertList(NoOfCulverts).LegThick = 0.025
        m_CulvertList(NoOfCulverts).DeckThick = 0.025
        ' Fields 3 to 26 are dimensions in mm stored in metres, in the order of the assignments
        ' below.
        m_CulvertList(NoOfCulverts).HeadHt = CDbl(GetArg(strText, 3)) / 1000
        m_CulvertList(NoOfCulverts).HeadWd = CDbl(GetArg(strText, 4)) / 1000
        m_CulvertList(NoOfCulverts).CSPIPGapNestable = CDbl(GetArg(strText, 5)) / 1000
        m_CulvertList(NoOfCulverts).CSPIPGapHelical = CDbl(GetArg(strText, 6)) / 1000
        m_CulvertList(NoOfCulverts).CSPIPBedThickFirm = CDbl(GetArg(strText, 7)) / 1000
        m_CulvertList(NoOfCulverts).CSPIPBedThickRock = CDbl(GetArg(strText, 8)) / 1000
        m_CulvertList(NoOfCulverts).CSPIPBedOhEmb = CDbl(GetArg(strText, 9)) / 1000
        m_CulvertList(NoOfCulverts).CSPIPBedOhTrenchMin = CDbl(GetArg(strText, 10)) / 1000
        m_CulvertList(NoOfCulverts).CSPIPBedOhTrenchMax = CDbl(GetArg(strText, 11)) / 1000
        m_CulvertList(NoOfCulverts).CSPIPOverlayCoverNestable = CDbl(GetArg(strText, 12)) / 1000
        m_CulvertList(NoOfCulverts).CSPIPOverlayCoverHelical = CDbl(GetArg(strText, 13)) / 1000
        m_CulvertList(NoOfCulverts).CSPIPApronLen = CDbl(GetArg(strText, 14)) / 1000
        m_CulvertList(NoOfCulverts).CSPIPHeadDist = CDbl(GetArg(strText, 15)) / 1000
        m_CulvertList(NoOfCulverts).ADim = CDbl(GetArg(strText, 16)) / 1000
        m_CulvertList(NoOfCulverts).FDim = CDbl(GetArg(strText, 17)) / 1000
        m_CulvertList(NoOfCulverts).FootWd = CDbl(GetArg(strText, 18)) / 1000
        m_CulvertList(NoOfCulverts).FootDth = CDbl(GetArg(strText, 19)) / 1000
        m_CulvertList(NoOfCulverts).FootOH = CDbl(GetArg(strText, 20)) / 1000
        m_CulvertList(NoOfCulverts).MinApronLen = CDbl(GetArg(strText, 21)) / 1000
        m_CulvertList(NoOfCulverts).WingWd = CDbl(GetArg(strText, 22)) / 1000
        m_CulvertList(NoOfCulverts).WingSlope = CDbl(GetArg(strText, 23))
        m_CulvertList(NoOfCulverts).Wing1DthBelowGrd = CDbl(GetArg(strText, 24)) / 1000
        m_CulvertList(NoOfCulverts).Wing2DthBelowGrd = CDbl(GetArg(strText, 25)) / 1000
        m_CulvertList(NoOfCulverts).Wing3DthBelowGrd = CDbl(GetArg(strText, 26)) / 1000

        'Collect the allowable culvet types, defaults already stored
        If GetNoOfArgs(strText) > NOOFDIMENSIONS_CSPIP Then
            m_CulvertList(NoOfCulverts).LikeCulvertType = LikeCulvertType(strText)	 'LCType
        End If
    End Sub
    Private Sub AddCulvert_CSHP(ByRef strText As String)
    End Sub
    Private Sub AddCulvert_CSPVE(ByRef strText As String)
    End Sub
    Private Sub AddCulvert_CSPBE(ByRef strText As String)
    End Sub
    ''' <summary>
    ''' Parses one RCBC_PRECAST row of at least 32 fields. The order is: ID, four section sizes,
    ''' gap, the B, C, E, F, G, H and K dimensions, T1 to T6, two base thicknesses, base fabric as
    ''' text, then base, nib and recess details. CulvertSize is always 1. Unlike RCP_PRECAST,
    ''' LegThick is read from its own field 5.
    ''' </summary>
    Private Sub AddCulvert_RCBC_PRECAST(ByRef strText As String)
        Trace.WriteLine("Enter addculvert_rcBC_precast")
        If GetNoOfArgs(strText) < NOOFDIMENSIONS_RCBC_PRECAST Then Return
        AddCulvert()
        m_NoofCulverts_RCBC_PRECAST = m_NoofCulverts_RCBC_PRECAST + 1
        m_CulvertList(NoOfCulverts).CulvertType = "RCBC_PRECAST"
        m_CulvertList(NoOfCulverts).LikeCulvertType = "RCBC_PRECAST"
        m_CulvertList(NoOfCulverts).CulvertID = GetArg(strText, 1)
        m_CulvertList(NoOfCulverts).CulvertSize = 1
        m_CulvertList(NoOfCulverts).ExtWd = CDbl(GetArg(strText, 2)) / 1000
        m_CulvertList(NoOfCulverts).IntHt = CDbl(GetArg(strText, 3)) / 1000
        m_CulvertList(NoOfCulverts).DeckThick = CDbl(GetArg(strText, 4)) / 1000
        m_CulvertList(NoOfCulverts).LegThick = CDbl(GetArg(strText, 5)) / 1000
        m_CulvertList(NoOfCulverts).gap = CDbl(GetArg(strText, 6)) / 1000
        m_CulvertList(NoOfCulverts).BDim_RCBC_PRECAST = CDbl(GetArg(strText, 7)) / 1000
        m_CulvertList(NoOfCulverts).CDim_RCBC_PRECAST = CDbl(GetArg(strText, 8)) / 1000
        m_CulvertList(NoOfCulverts).EDim_RCBC_PRECAST = CDbl(GetArg(strText, 9)) / 1000
        m_CulvertList(NoOfCulverts).FDim_RCBC_PRECAST = CDbl(GetArg(strText, 10)) / 1000
        m_CulvertList(NoOfCulverts).GDim_RCBC_PRECAST = CDbl(GetArg(strText, 11)) / 1000
        m_CulvertList(NoOfCulverts).HDim_RCBC_PRECAST = CDbl(GetArg(strText, 12)) / 1000
        m_CulvertList(NoOfCulverts).KDim_RCBC_PRECAST = CDbl(GetArg(strText, 13)) / 1000
        m_CulvertList(NoOfCulverts).T1_dim_RCBC_PRECAST = CDbl(GetArg(strText, 14)) / 1000
        m_CulvertList(NoOfCulverts).T2_dim_RCBC_PRECAST = CDbl(GetArg(strText, 15)) / 1000
        m_CulvertList(NoOfCulverts).T3_dim_RCBC_PRECAST = CDbl(GetArg(strText, 16)) / 1000
        m_CulvertList(NoOfCulverts).T4_dim_RCBC_PRECAST = CDbl(GetArg(strText, 17)) / 1000
        m_CulvertList(NoOfCulverts).T5_dim_RCBC_PRECAST = CDbl(GetArg(strText, 18)) / 1000
        m_CulvertList(NoOfCulverts).T6_dim_RCBC_PRECAST = CDbl(GetArg(strText, 19)) / 1000
        ' Field 20 goes to BaseThick_Precast and field 21 to BaseThick, so the two base thickness
        ' columns must keep that order in the file.
        m_CulvertList(NoOfCulverts).BaseThick_Precast = CDbl(GetArg(strText, 20)) / 1000
        m_CulvertList(NoOfCulverts).BaseThick = CDbl(GetArg(strText, 21)) / 1000
        m_CulvertList(NoOfCulverts).BaseThickAg = CDbl(GetArg(strText, 22)) / 1000
        m_CulvertList(NoOfCulverts).BaseFabric = GetArg(strText, 23)
        m_CulvertList(NoOfCulverts).BaseSecCen = CDbl(GetArg(strText, 24)) / 1000
        m_CulvertList(NoOfCulverts).BaseReoCov = CDbl(GetArg(strText, 25)) / 1000
        m_CulvertList(NoOfCulverts).BaseOH = CDbl(GetArg(strText, 26)) / 1000
        m_CulvertList(NoOfCulverts).NibWd = CDbl(GetArg(strText, 27)) / 1000
        m_CulvertList(NoOfCulverts).NibDth = CDbl(GetArg(strText, 28)) / 1000
        m_CulvertList(NoOfCulverts).NibReoGap = CDbl(GetArg(strText, 29)) / 1000      'nominal distance from nib outer corner to adjacent reinforcement bar
        m_CulvertList(NoOfCulverts).NibReoWd = CDbl(GetArg(strText, 30)) / 1000		'to match drawing
        m_CulvertList(NoOfCulverts).RecessOh = CDbl(GetArg(strText, 31)) / 1000
        m_CulvertList(NoOfCulverts).RecessDth = CDbl(GetArg(strText, 32)) / 1000
        'Collect the allowable culvet types, defaults already stored
        If GetNoOfArgs(strText) > NOOFDIMENSIONS_RCBC_PRECAST Then
            m_CulvertList(NoOfCulverts).LikeCulvertType = LikeCulvertType(strText)	 'LCType
        End If
    End Sub

    Private Function GetCulverts(ByRef t As Short) As String
        Dim i As Short, strLikeCulvertID As String
        'for the selected type from the selected standards, find all other culvert types like it.
        'uses the first letter of the culvertid to decide what is a likely other culvert of that type.

        GetCulverts = ""
        For i = 1 To NoOfCulverts
            Select Case t
                Case "RCP"
                    strLikeCulvertID = Mid(Me.m_CulvertList(i).CulvertID, 1, 1)
                    Select Case strLikeCulvertID
                        Case "a", "A", "b", "B", "c", "C"
                            GetCulverts = GetCulverts & " " & Me.m_CulvertList(i).CulvertID
                    End Select
                Case "RCBC"
                    strLikeCulvertID = Mid(Me.m_CulvertList(i).CulvertID, 1, 1)
                    Select Case strLikeCulvertID
                        Case "d", "D"
                            GetCulverts = GetCulverts & " " & Me.m_CulvertList(i).CulvertID
                    End Select
                Case "CSPl.P"
                    strLikeCulvertID = Mid(Me.m_CulvertList(i).CulvertID, 1, 1)
                    Select Case strLikeCulvertID
                        Case "a", "A", "b", "B", "c", "C"
                            GetCulverts = GetCulverts & " " & Me.m_CulvertList(i).CulvertID
                    End Select
                Case "CSHP"
                    strLikeCulvertID = Mid(Me.m_CulvertList(i).CulvertID, 1, 1)
                    Select Case strLikeCulvertID
                        Case "a", "A", "b", "B", "c", "C"
                            GetCulverts = GetCulverts & " " & Me.m_CulvertList(i).CulvertID
                    End Select
                Case "CSPVE"
                    strLikeCulvertID = Mid(Me.m_CulvertList(i).CulvertID, 1, 1)
                    Select Case strLikeCulvertID
                        Case "a", "A", "b", "B", "c", "C"
                            GetCulverts = GetCulverts & " " & Me.m_CulvertList(i).CulvertID
                    End Select
                Case "CSPBE"
                    strLikeCulvertID = Mid(Me.m_CulvertList(i).CulvertID, 1, 1)
                    Select Case strLikeCulvertID
                        Case "a", "A", "b", "B", "c", "C"
                            GetCulverts = GetCulverts & " " & Me.m_CulvertList(i).CulvertID
                    End Select
                Case Else
            End Select
        Next
        GetCulverts = Trim(GetCulverts)
    End Function

    ''' <summary>
    ''' Adds one reinforcement set to wing type i from the text after "REODATA=". The text must have
    ''' exactly 16 fields, otherwise nothing is added. AddReoSet creates the slot and nReoSets then
    ''' gives its index j, so sets are numbered in file order. Lengths are mm stored in metres; the
    ''' section length factor, bar diameters and bar masses are stored as given. Example: a field 4
    ''' of "200" gives TDim(j) 0.2.
    ''' </summary>
    Private Sub Add_WingwallReoSet(ByRef i As Short, ByRef strText As String)
        'wingtype + data
        If GetNoOfArgs(strText) <> NOOFDIMENSIONS_WingwallReoSet Then Return
        m_WingwallData(i).AddReoSet()
        Dim j As Short
        j = m_WingwallData(i).nReoSets
        m_WingwallData(i).MinHwHt(j) = CDbl(Trim(GetArg(strText, 1))) / 1000	 'Radius or dim
        m_WingwallData(i).MaxHwHt(j) = CDbl(Trim(GetArg(strText, 2))) / 1000  'Max HW HT 
        m_WingwallData(i).SLFac(j) = CDbl(Trim(GetArg(strText, 3)))	 'sec length factor
        m_WingwallData(i).TDim(j) = CDbl(Trim(GetArg(strText, 4))) / 1000	 'Concrete Tdim in mm /1000 = m
        m_WingwallData(i).TDimAg(j) = CDbl(Trim(GetArg(strText, 5))) / 1000	' Concrete dimension in mm. for agg condition /1000 
        m_WingwallData(i).Mesh(j) = Trim(GetArg(strText, 6))
        m_WingwallData(i).D1BarDia(j) = CDbl(Trim(GetArg(strText, 7)))
        m_WingwallData(i).D1BarA(j) = CDbl(Trim(GetArg(strText, 8))) / 1000
        m_WingwallData(i).D1BarB(j) = CDbl(Trim(GetArg(strText, 9))) / 1000
        m_WingwallData(i).D1BarC(j) = CDbl(Trim(GetArg(strText, 10))) / 1000
        m_WingwallData(i).D1BarMass(j) = CDbl(Trim(GetArg(strText, 11)))
        m_WingwallData(i).D2BarDia(j) = CDbl(Trim(GetArg(strText, 12)))
        m_WingwallData(i).D2BarE(j) = CDbl(Trim(GetArg(strText, 13))) / 1000
        m_WingwallData(i).D2BarB(j) = CDbl(Trim(GetArg(strText, 14))) / 1000
        m_WingwallData(i).D2BarC(j) = CDbl(Trim(GetArg(strText, 15))) / 1000
        m_WingwallData(i).D2BarMass(j) = CDbl(Trim(GetArg(strText, 16)))
    End Sub
    ''' <summary>
    ''' Loads the available mattress thicknesses for apron type i from the fields of strText. It
    ''' first calls DeleteAvailMattThick for each position counted before the change, then appends
    ''' each numeric field converted from mm to metres. Non-numeric fields are skipped. Example:
    ''' fields "300", "450", "x", "600" give the thicknesses 0.3, 0.45 and 0.6, in that order.
    ''' </summary>
    Private Sub Add_AvailMattThicknesses(ByRef i As Short, ByRef strText As String)
        Dim n As Short, nTot As Short
        Dim strItem As String
        nTot = m_ApronData.NoOfAvailMattThicknesses(i)
        For n = 1 To nTot
            m_ApronData.DeleteAvailMattThick(i, n)
        Next
        nTot = GetNoOfArgs(strText)
        For n = 1 To nTot
            strItem = GetArg(strText, n)
            If IsNumeric(strItem) Then
                m_ApronData.AddAvailMattThick(i)
                ' The value is written at the index NoOfAvailMattThicknesses reports right after
                ' AddAvailMattThick, which is the entry just added.
                m_ApronData.AvailMattThick(i, m_ApronData.NoOfAvailMattThicknesses(i)) = CDbl(strItem) / 1000
            End If
        Next
    End Sub
    ''' <summary>
    ''' Loads the whole specification from fileSpec, decrypting it to a temporary file first when
    ''' decode is True. A missing file throws ApplicationException before anything is reset.
    ''' Otherwise Initialize clears the current data, so the result holds only what this file
    ''' supplies. Exceptions from decryption or from opening the reader reach the caller. Errors
    ''' while reading lines are shown in a message box instead, keeping whatever was parsed before
    ''' the failing line.
    ''' </summary>
    Public Sub LoadFromFile(ByVal fileSpec As String, ByVal decode As Boolean)
        Dim sr As StreamReader = Nothing
        Dim strTemp As String
        Dim i As Short, j As Short

        If Not File.Exists(fileSpec) Then
            Throw New ApplicationException(
                String.Format("The culvert specification file cannot be found.{0}{1}", Environment.NewLine, fileSpec))
        End If
        Me.Initialize()
        Dim filename As String
        If (decode) Then
            ' The decrypted text goes to a new temporary file, which is read and then deleted at
            ' the end of this method.
            filename = Path.GetTempFileName()
            CulvertLibrary.Security.DecryptFile(fileSpec, filename)
        Else
            filename = fileSpec
        End If
        sr = New StreamReader(filename)
        Try
            ' Lines are read in file order until the stream ends.
            Do Until sr.EndOfStream
                ' Trimming first means indented comment lines are still caught by the apostrophe
                ' test below.
                strTemp = sr.ReadLine.Trim
                ' Blank lines and lines starting with an apostrophe are comments. Any other line
                ' that is not a "{START_" header is ignored, so text between sections has no
                ' effect.
                If strTemp = "" Or strTemp.StartsWith("'") Then
                    Continue Do
                End If
                ' The line is upper-cased for this test, so "{start_..." is also recognised. Each
                ' section case then reads lines itself until its end marker, and the outer loop
                ' resumes after that. If an end marker is missing, the section loop runs to the
                ' end of the file.
                If strTemp.ToUpper Like "{START_*" Then
                    Dim s As String
                    Select Case DataSectionType(strTemp)
                        ' Maps the header to a culvert type name s. The RCP, RCP_PRECAST and
                        ' RCBC_PRECAST headers are compared ignoring case, while the RCBC and
                        ' CSPl.P headers must match exactly as written here. A header matching
                        ' none of them leaves s as "(None)", and its rows are skipped by the outer
                        ' loop.
                        Case SECTIONTYPE_CULVERT_DIM : 	s = "(None)"
                            If strTemp.ToUpper = "{START_CulvertType_RCP}".ToUpper Then s = "RCP"
                            If strTemp = "{START_CulvertType_RCBC}" Then s = "RCBC"
                            If strTemp = "{START_CulvertType_CSPl.P}" Then s = "CSPl.P"
                            If strTemp.ToUpper = "{START_CulvertType_RCP_PRECAST}".ToUpper Then s = "RCP_PRECAST"
                            If strTemp.ToUpper = "{START_CulvertType_RCBC_PRECAST}".ToUpper Then s = "RCBC_PRECAST"
                            If s <> "(None)" Then
                                Do Until sr.EndOfStream
                                    strTemp = sr.ReadLine.Trim
                                    If strTemp = "" Or strTemp.StartsWith("'") Then
                                        Continue Do
                                    End If
                                    ' The end marker is built from s, so an RCP block must close
                                    ' with "{END_CulvertType_RCP}" in any case. Every row before
                                    ' it is dispatched by s.
                                    If strTemp.ToUpper = String.Concat("{END_CulvertType_", s, "}").ToUpper Then Exit Do

                                    If strTemp = "" Or strTemp.StartsWith("'") Then
                                        Continue Do
                                    Else
                                        ' Each row is one culvert. A row shorter than its type's
                                        ' field count is dropped by the parser without any
                                        ' message.
                                        Select Case s
                                            Case "RCP" : Call AddCulvert_RCP(strTemp)
                                            Case "RCBC" : Call AddCulvert_RCBC(strTemp)
                                            Case "CSPl.P" : Call AddCulvert_CSPIP(strTemp)
                                            Case "CSHP" : Call AddCulvert_CSHP(strTemp)
                                            Case "CSPVE" : Call AddCulvert_CSPVE(strTemp)
                                            Case "CSPBE" : Call AddCulvert_CSPBE(strTemp)
                                            Case "RCP_PRECAST" : Call AddCulvert_RCP_PRECAST(strTemp)
                                            Case "RCBC_PRECAST" : Call AddCulvert_RCBC_PRECAST(strTemp)
                                        End Select
                                    End If
                                Loop
                            End If
                        ' The wingwall section needs the exact header "{START_WINGWALL_DATA}", in
                        ' any case. It holds top-level key=value settings plus nested WINGANGLES
                        ' and WINGTYPE blocks, each read by its own inner loop until its own end
                        ' marker.
                        Case SECTIONTYPE_WINGWALL_DIM : If strTemp.ToUpper = "{START_WINGWALL_DATA}" Then
                                Do Until sr.EndOfStream
                                    strTemp = sr.ReadLine.Trim
                                    If strTemp = "" Or strTemp.StartsWith("'") Then
                                        Continue Do
                                    End If
                                    If strTemp.ToUpper = "{END_WINGWALL_DATA}" Then Exit Do
                                    ' Keys match by prefix up to the "=", and the value is the
                                    ' trimmed text after the first "=". The first branch that
                                    ' matches wins. Example: "WEEPHOLE_CENTRE = 1500" sets WeepCen
                                    ' to 1.5.
                                    If strTemp.ToUpper Like "WEEPHOLE_CENTRE*=*" Then
                                        m_WingwallData.WeepCen = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                    ElseIf strTemp.ToUpper Like "WEEPHOLE_COVER*=*" Then
                                        m_WingwallData.WeepCov = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                    ElseIf strTemp.ToUpper Like "FABRICMAIN*=*" Then
                                        m_WingwallData.FabricMain = strTemp.Substring(strTemp.IndexOf("=") + 1).Trim
                                    ElseIf strTemp.ToUpper Like "FABRICEXTRA*=*" Then
                                        m_WingwallData.FabricExtra = strTemp.Substring(strTemp.IndexOf("=") + 1).Trim
                                    ElseIf strTemp.ToUpper = "(START_WINGANGLES)" Then
                                        Do Until sr.EndOfStream
                                            strTemp = sr.ReadLine.Trim
                                            If strTemp = "" Or strTemp.StartsWith("'") Then
                                                Continue Do
                                            End If
                                            If strTemp.ToUpper = "(END_WINGANGLES)" Then Exit Do

                                            ' The minimum and maximum skew are kept in degrees as
                                            ' written, while the two wing angles are converted to
                                            ' radians. Example: fields 0, 15, 45 and 45 store
                                            ' W1Ang and W2Ang as about 0.7854.
                                            If GetNoOfArgs(strTemp) = NOOFDIMENSIONS_WingwallAngles Then
                                                m_WingwallData.AddWingAngleSet()
                                                m_WingwallData.MinSkewAng(m_WingwallData.nWingAngleSets) = CDbl(GetArg(strTemp, 1))
                                                m_WingwallData.MaxSkewAng(m_WingwallData.nWingAngleSets) = CDbl(GetArg(strTemp, 2))
                                                m_WingwallData.W1Ang(m_WingwallData.nWingAngleSets) = CulvertLibrary.Geometry.DegreesToRadians(CDbl(GetArg(strTemp, 3)))
                                                m_WingwallData.W2Ang(m_WingwallData.nWingAngleSets) = CulvertLibrary.Geometry.DegreesToRadians(CDbl(GetArg(strTemp, 4)))
                                            End If
                                        Loop
                                    ElseIf strTemp.ToUpper Like "(START_WINGTYPE_?)" Then
                                        'found one of the wingwall_data sets
                                        i = (CShort(strTemp(16).ToString))
                                        ' The wing type number i is the single character at index
                                        ' 16 of the header, the "?" in "(START_WINGTYPE_?)"; for
                                        ' example "(START_WINGTYPE_2)" gives i = 2. A non-digit
                                        ' there makes CShort throw. The lines up to any
                                        ' "(END_WINGTYPE_?)" marker then set fields of wing type
                                        ' i.
                                        Do Until sr.EndOfStream
                                            strTemp = sr.ReadLine.Trim
                                            If strTemp = "" Or strTemp.StartsWith("'") Then
                                                Continue Do
                                            End If
                                            If strTemp.ToUpper Like "(END_WINGTYPE_?)" Then Exit Do
                                            ' Dimensions are mm stored in metres, except Y12_MASS,
                                            ' which is kept as given. Each REODATA line adds
                                            ' another reinforcement set to this wing type through
                                            ' Add_WingwallReoSet.
                                            If strTemp.ToUpper Like "FRONT_HEIGHT*=*" Then
                                                m_WingwallData(i).FrHt = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                            ElseIf strTemp.ToUpper Like "FRONT_WIDTH*=*" Then
                                                m_WingwallData(i).FrWd = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                            ElseIf strTemp.ToUpper Like "CUTOFFWALL_DEPTH*=*" Then
                                                m_WingwallData(i).CODth = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                            ElseIf strTemp.ToUpper Like "CUTOFFWALL_WIDTH*=*" Then
                                                m_WingwallData(i).COWd = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                            ElseIf strTemp.ToUpper Like "Y12_LENGTH*=*" Then
                                                m_WingwallData(i).Y12Len = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                            ElseIf strTemp.ToUpper Like "Y12_CENTRE*=*" Then
                                                m_WingwallData(i).Y12Cen = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                            ElseIf strTemp.ToUpper Like "Y12_MASS*=*" Then
                                                m_WingwallData(i).Y12Mass = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim)
                                            ElseIf strTemp.ToUpper Like "MESH_COVER_NORMAL*=*" Then
                                                m_WingwallData(i).MeshCov = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                            ElseIf strTemp.ToUpper Like "MESH_COVER_AGGRESSIVE*=*" Then
                                                m_WingwallData(i).MeshCovAg = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                            ElseIf strTemp.ToUpper Like "REODATA*=*" Then
                                                Dim strValue As String
                                                strValue = strTemp.Substring(strTemp.IndexOf("=") + 1).Trim
                                                Add_WingwallReoSet(i, strValue)
                                            End If
                                        Loop
                                    End If
                                Loop
                            End If
                        ' Inside "{START_APRON_DATA}" only "(START_APRONTYPE_?)" blocks are read;
                        ' any other line between them is skipped.
                        Case SECTIONTYPE_APRON_DIM : If strTemp.ToUpper = "{START_APRON_DATA}" Then
                                Do Until sr.EndOfStream
                                    strTemp = sr.ReadLine.Trim
                                    If strTemp = "" Or strTemp.StartsWith("'") Then
                                        Continue Do
                                    End If
                                    If strTemp.ToUpper = "{END_APRON_DATA}" Then Exit Do
                                    'Apron Data
                                    If strTemp.ToUpper Like "(START_APRONTYPE_?)" Then
                                        'found one of the apron_data sets
                                        j = (CShort(strTemp(17).ToString))
                                        ' The apron type number j is the character at index 17,
                                        ' the "?" in "(START_APRONTYPE_?)"; for example
                                        ' "(START_APRONTYPE_1)" gives j = 1.
                                        Do Until sr.EndOfStream
                                            strTemp = sr.ReadLine.Trim
                                            If strTemp = "" Or strTemp.StartsWith("'") Then
                                                Continue Do
                                            End If
                                            If strTemp.ToUpper Like "(END_APRONTYPE_?)" Then Exit Do
                                            ' APRON_DEPTH is written through ApronDataClass's
                                            ' default indexed property for type j. Cutoff wall
                                            ' sizes and mattress thicknesses are also per type.
                                            ' MESH_COVER, FABRIC and MESH_LAP are single values
                                            ' shared by all apron types, so the last block that
                                            ' sets them wins.
                                            If strTemp.ToUpper Like "APRON_DEPTH*=*" Then
                                                m_ApronData(j) = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                            ElseIf strTemp.ToUpper Like "CUTOFFWALL_DEPTH*=*" Then
                                                m_ApronData.ApronCODth(j) = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                            ElseIf strTemp.ToUpper Like "CUTOFFWALL_WIDTH*=*" Then
                                                m_ApronData.ApronCOWd(j) = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                            ElseIf strTemp.ToUpper Like "APRONMATTTHICK*=*" Then
                                                Dim strValue As String
                                                strValue = strTemp.Substring(strTemp.IndexOf("=") + 1).Trim
                                                Add_AvailMattThicknesses(j, strValue)
                                            ElseIf strTemp.ToUpper Like "MESH_COVER*=*" Then
                                                m_ApronData.ApronMeshCov = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                            ElseIf strTemp.ToUpper Like "FABRIC*=*" Then
                                                m_ApronData.ApronFabric = strTemp.Substring(strTemp.IndexOf("=") + 1).Trim
                                            ElseIf strTemp.ToUpper Like "MESH_LAP*=*" Then
                                                m_ApronData.ApronMeshLap = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                            End If
                                        Loop
                                    End If
                                Loop
                            End If
                        ' In the reinforcing section, diameters, centres, covers and dowel lengths
                        ' are mm stored in metres. Rod, N16 and ligature masses and the extra bar
                        ' threshold are stored as written. Example: "LIGS_CENTRE = 200" gives
                        ' LigsCen 0.2.
                        Case SECTIONTYPE_REINFORCING_DIM : If strTemp.ToUpper = "{START_REINFORCING_DATA}" Then
                                Do Until sr.EndOfStream
                                    strTemp = sr.ReadLine.Trim
                                    If strTemp = "" Or strTemp.StartsWith("'") Then
                                        Continue Do
                                    End If
                                    If strTemp.ToUpper = "{END_REINFORCING_DATA}" Then Exit Do
                                    'REO Data
                                    If strTemp.ToUpper Like "ROD_DIAMETER*=*" Then
                                        m_ReoData.RodDia = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                    ElseIf strTemp.ToUpper Like "ROD_MASS*=*" Then
                                        m_ReoData.RodMass = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim)
                                    ElseIf strTemp.ToUpper Like "N16_MASS*=*" Then
                                        m_ReoData.N16Mass = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim)
                                    ElseIf strTemp.ToUpper Like "EXTRA_BAR_THRESHOLD*=*" Then
                                        m_ReoData.ThresholdDouble = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim)
                                    ElseIf strTemp.ToUpper Like "LIGS_CENTRE*=*" Then
                                        m_ReoData.LigsCen = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                    ElseIf strTemp.ToUpper Like "LIGS_DIAMETER*=*" Then
                                        m_ReoData.LigsDia = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                    ElseIf strTemp.ToUpper Like "LIGS_MASS*=*" Then
                                        m_ReoData.LigsMass = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim)
                                    ElseIf strTemp.ToUpper Like "LIGS_COVER*=*" Then
                                        m_ReoData.LigsCov = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                    ElseIf strTemp.ToUpper Like "DOWEL_LENGTH_ONCROWNUNIT*=*" Then
                                        m_ReoData.DowLen = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                    ElseIf strTemp.ToUpper Like "DOWEL_LENGTH_ONSLABLINK*=*" Then
                                        m_ReoData.DowSlabLen = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                    End If
                                Loop
                            End If
                        ' Every backfill setting is a depth, cover or width in mm, stored in
                        ' metres. Keys not listed here are ignored.
                        Case SECTIONTYPE_BACKFILL_DIM : If strTemp.ToUpper = "{START_BACKFILL_DATA}" Then
                                Do Until sr.EndOfStream
                                    strTemp = sr.ReadLine.Trim
                                    If strTemp = "" Or strTemp.StartsWith("'") Then
                                        Continue Do
                                    End If
                                    If strTemp.ToUpper = "{END_BACKFILL_DATA}" Then Exit Do
                                    If strTemp.ToUpper Like "RCP_MIN_OVERLAY_COVER*=*" Then
                                        m_BackfillData.RCPMinOverlayCov = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                    ElseIf strTemp.ToUpper Like "RCP_MIN_NATURAL_DEPTH*=*" Then
                                        m_BackfillData.RCPMinNatDth = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                    ElseIf strTemp.ToUpper Like "RCBC_MIN_NATURAL_DEPTH*=*" Then
                                        m_BackfillData.RCBCMinNatDth = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                    ElseIf strTemp.ToUpper Like "RCBC_MAX_BACKFILL_COVER*=*" Then
                                        m_BackfillData.RCBCMaxBackfillCov = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                    ElseIf strTemp.ToUpper Like "RCBC_BACKFILL_WIDTH*=*" Then
                                        m_BackfillData.RCBCBackfillWd = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                    ElseIf strTemp.ToUpper Like "RCBC_MIN_BEDDING_DEPTH_INFIRMMATERIAL*=*" Then
                                        m_BackfillData.RCBCMinBedDth = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                    ElseIf strTemp.ToUpper Like "RCBC_MIN_BEDDING_DEPTH_INROCK*=*" Then
                                        m_BackfillData.RCBCMinBedDthInRock = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                    ElseIf strTemp.ToUpper Like "MIN_WING_BACKFILL_WIDTH*=*" Then
                                        m_BackfillData.MinWingBackfillWd = CDbl(strTemp.Substring(strTemp.IndexOf("=") + 1).Trim) / 1000
                                    End If
                                Loop
                            End If
                        ' Standard item numbers are read with CShort from character index 30 to
                        ' the end of the line, not from the text after "=". The text from the 31st
                        ' character onward must therefore be a whole number, and the key, "=" and
                        ' padding must all fit before that column. A line of 30 characters or
                        ' fewer makes Substring or CShort throw, which stops the load in the error
                        ' handler.
                        Case SECTIONTYPE_ITEM_NO : If strTemp.ToUpper = "{START_STANDARD_ITEM_NO}" Then
                                Do Until sr.EndOfStream
                                    strTemp = sr.ReadLine.Trim
                                    If strTemp = "" Or strTemp.StartsWith("'") Then
                                        Continue Do
                                    End If
                                    If strTemp.ToUpper = "{END_STANDARD_ITEM_NO}" Then Exit Do
                                    If strTemp.ToUpper Like "BASESLAB_CONCRETE*=*" Then
                                        m_Standard_Item.BaseSlab_Concrete = CShort(strTemp.Substring(30))
                                    ElseIf strTemp.ToUpper Like "END_FOOTING_CONCRETE*=*" Then
                                        m_Standard_Item.End_Footing_Concrete = CShort(strTemp.Substring(30))
                                    ElseIf strTemp.ToUpper Like "END_REINFORCED_CONCRETE*=*" Then
                                        m_Standard_Item.End_Reinforced_Concrete = CShort(strTemp.Substring(30))
                                    ElseIf strTemp.ToUpper Like "END_UNREINFORCED_CONCRETE*=*" Then
                                        m_Standard_Item.End_UnReinforced_Concrete = CShort(strTemp.Substring(30))
                                    ElseIf strTemp.ToUpper Like "APRON_REINFORCED_CONCRETE*=*" Then
                                        m_Standard_Item.Apron_Reinforced_Concrete = CShort(strTemp.Substring(30))
                                    ElseIf strTemp.ToUpper Like "APRON_UNREINFORCED_CONCRETE*=*" Then
                                        m_Standard_Item.Apron_UnReinforced_Concrete = CShort(strTemp.Substring(30))
                                    ElseIf strTemp.ToUpper Like "APRON_ROCK*=*" Then
                                        m_Standard_Item.Apron_Rock = CShort(strTemp.Substring(30))
                                    ElseIf strTemp.ToUpper Like "APRON_MATTRESS*=*" Then
                                        m_Standard_Item.Apron_Mattress = CShort(strTemp.Substring(30))
                                    ElseIf strTemp.ToUpper Like "END_PRECAST*=*" Then
                                        m_Standard_Item.End_Precast_Item = CShort(strTemp.Substring(30))
                                    End If
                                Loop
                            End If
                        ' The version is everything after the first "=" on the VERSION_NO line,
                        ' without trimming, so spaces after "=" become part of Version_No. A later
                        ' VERSION_NO line overwrites an earlier one.
                        Case SECTIONTYPE_VERSION_NO : If strTemp.ToUpper = "{START_VERSION_NO}" Then
                                Do Until sr.EndOfStream
                                    strTemp = sr.ReadLine.Trim
                                    If strTemp = "" Or strTemp.StartsWith("'") Then
                                        Continue Do
                                    End If
                                    If strTemp.ToUpper = "{END_VERSION_NO}" Then Exit Do
                                    If strTemp.ToUpper Like "VERSION_NO*=*" Then m_Version_No = strTemp.Substring(strTemp.IndexOf("=") + 1)
                                Loop
                            End If
                    End Select
                End If    'no more header lines
            Loop
        Catch ex As Exception
            ' The exception is swallowed after its description is shown, so the method returns
            ' normally even when the load stopped partway.
            MsgBox("Error in LoadDataFile: " & Err.Description, MsgBoxStyle.OkOnly, "Culvert")
        Finally
            ' sr was opened before the Try block, so it is always set when Finally runs.
            sr.Close()
        End Try
        ' Only the decrypted temporary copy is deleted; with decode False, filename is the
        ' caller's own file and is left in place.
        If decode Then
            If File.Exists(filename) Then
                File.Delete(filename)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Removes culvert i (1-based) by moving each later entry down one slot and shrinking the array
    ''' by one. An index of 0 or above NoOfCulverts does nothing. Example: with 4 culverts, deleting
    ''' 2 moves 3 to 2 and 4 to 3, then the array is cut to upper bound 3. The per-type count is
    ''' lowered only for RCP, RCBC and CSPl.P types.
    ''' </summary>
    Public Sub DeleteCulvert(ByRef i As Short)
        Dim j As Short
        If i > 0 And i <= Me.NoOfCulverts Then
            If m_CulvertList(i).CulvertType = "RCP" Then
                m_NoofCulverts_RCP = m_NoofCulverts_RCP - 1
            ElseIf m_CulvertList(i).CulvertType = "RCBC" Then
                m_NoofCulverts_RCBC = m_NoofCulverts_RCBC - 1
            ElseIf m_CulvertList(i).CulvertType = "CSPl.P" Then
                m_NoofCulverts_CSPIP = m_NoofCulverts_CSPIP - 1
            End If
            For j = i To Me.NoOfCulverts - 1
                m_CulvertList(j) = m_CulvertList(j + 1)
            Next
            ' The shift leaves the old last slot holding a second reference to the same culvert;
            ' it is cleared before the array is cut.
            m_CulvertList(NoOfCulverts) = Nothing
            ReDim Preserve m_CulvertList(NoOfCulverts - 1)
        End If
    End Sub

    ''' <summary>
    ''' Returns the text from the first "[" through the first "]" after it, brackets included, taken
    ''' from the trimmed row. nPosn2 counts the characters from "[" to the current position, so
    ''' Mid(strText, nPosn1, nPosn2 + 1) spans both brackets. Example: with "[" at position 40 and
    ''' "]" at 44, nPosn2 reaches 4 and the result is the 5 characters "[B C]". With a "[" but no
    ''' closing "]", the result is "".
    ''' </summary>
    Private Function LikeCulvertType(ByRef strValue As String) As String
        Dim nPosn1 As Short, nPosn2 As Short
        Dim i As Short
        Dim strText As String
        LikeCulvertType = ""
        strText = Trim(strValue)
        'find [ and ]
        i = 1
        Do Until i > Len(strText)
            If Mid(strText, i, 1) = "[" Then
                nPosn1 = i
                nPosn2 = 1 'at least one extra
                Exit Do
            End If
            i += 1
        Loop
        i = nPosn1 + 1
        Do Until i > Len(strText)
            If Mid(strText, i, 1) = "]" Then
                LikeCulvertType = Mid(strText, nPosn1, nPosn2 + 1)
                Exit Do
            End If
            i += 1
            nPosn2 += 1
        Loop
    End Function

    Public ReadOnly Property Version_No() As String
        Get
            Return m_Version_No
        End Get
    End Property
    ''' <summary>
    ''' Slot 0 is never filled, so the upper bound of m_CulvertList equals the number of culverts: 0
    ''' right after Initialize.
    ''' </summary>
    Public ReadOnly Property NoOfCulverts() As Short
        Get
            Return UBound(m_CulvertList)
        End Get
    End Property

    Public ReadOnly Property NoOfCulverts_RCP() As Short
        Get
            Return m_NoofCulverts_RCP
        End Get
    End Property
    Public ReadOnly Property NoOfCulverts_RCBC() As Short
        Get
            Return m_NoofCulverts_RCBC
        End Get
    End Property
    Public ReadOnly Property NoOfCulverts_CSPIP() As Short
        Get
            Return m_NoofCulverts_CSPIP
        End Get
    End Property
    ''' <summary>
    ''' Valid indexes are 1 to NoOfCulverts. An index of 0 or any other out-of-range value returns
    ''' Nothing rather than throwing, so callers must check the result.
    ''' </summary>
    Default Public ReadOnly Property CulvertDim(ByVal i As Short) As CulvertDimClass
        Get
            If i > 0 And i <= Me.NoOfCulverts Then
                CulvertDim = m_CulvertList(i)
            Else
                CulvertDim = Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' The callers' name for CulvertDim.
    ''' </summary>
    Public ReadOnly Property Item(ByVal i As Short) As CulvertDimClass
        Get
            Return CulvertDim(i)
        End Get
    End Property
    ''' <summary>
    ''' The callers' name for CulvertDim.
    ''' </summary>
    Public ReadOnly Property Culvert(ByVal i As Short) As CulvertDimClass
        Get
            Return CulvertDim(i)
        End Get
    End Property
    ''' <summary>
    ''' The callers' name for CulvertDim.
    ''' </summary>
    Public ReadOnly Property CulvertData(ByVal i As Short) As CulvertDimClass
        Get
            Return CulvertDim(i)
        End Get
    End Property
    ''' <summary>
    ''' Returns the live object held by this instance, so changes made through it change this
    ''' specification; the same holds for the other sub-object properties below. Initialize and
    ''' LoadFromFile replace these objects with new ones.
    ''' </summary>
    Public ReadOnly Property ReoData() As ReoDataClass
        Get
            Return m_ReoData
        End Get
    End Property

    Public ReadOnly Property WingwallData() As WingwallDataClass
        Get
            Return m_WingwallData
        End Get
    End Property

    Public ReadOnly Property ApronData() As ApronDataClass
        Get
            Return m_ApronData
        End Get
    End Property

    Public ReadOnly Property BackfillData() As BackfillDataClass
        Get
            Return m_BackfillData
        End Get
    End Property

    Public ReadOnly Property Standard_Item() As StandardItemClass
        Get
            Return m_Standard_Item
        End Get
    End Property

    ''' <summary>
    ''' Grows the list by one and puts a fresh CulvertDimClass in the new last slot, which becomes
    ''' CulvertDim(NoOfCulverts). The per-type counts are not changed here.
    ''' </summary>
    Public Sub AddCulvert()

        ReDim Preserve m_CulvertList(Me.NoOfCulverts + 1)
        ' NoOfCulverts is read after the ReDim, so it already names the new slot.
        m_CulvertList(NoOfCulverts) = New CulvertDimClass()
    End Sub
End Class

' Holds one culvert's design inputs, its quantity schedule, its cross-section edge lists and point
' geometry, plus 1-based arrays of model faces, model values, head holes and hydraulic trials, and
' turns them into report text and a plain-text model file. CompileDrainageDescription feeds
' UpdateCulvertSchedule and appends model values. GetDrainageDesc feeds GetXSectionDesc, whose
' text Create_3D_Model_File writes along with the flag-filtered faces, section lines and model
' values. Each array keeps slot 0 as an unused Nothing entry, so every count is a UBound value and
' each Add method grows an array by one. Initialize rebuilds every owned object, and CopyDataTo
' calls it on the target before re-adding elements.
Option Strict Off
Option Explicit On

Imports CulvertLibrary

Public Class CulvertClass
    ''' <summary>
    ''' InitializeClass replaces this with a new instance. A reference taken from CulvertData before
    ''' Initialize then no longer points at this culvert's data.
    ''' </summary>
    Private m_CulvertData As New CulvertDataClass
    Public ReadOnly Property CulvertData() As CulvertDataClass
        Get
            Return m_CulvertData
        End Get
    End Property

    ' The Culvert section after trimming to ground
    Private m_CulvertXSection As New EdgeListClass()
    ''' <summary>
    ''' Create_3D_Model_File writes the trimmed design and subgrade sections as Design_XSection and
    ''' Subgrade_XSection records: the start and end X and Z of each line, to three decimals.
    ''' </summary>
    Private m_TrimmedDesignXSection As New EdgeListClass()
    Private m_TrimmedSubgradeXSection As New EdgeListClass()

    ' Culvert Schedule class
    Private m_CulvertSchedule As New CulvertScheduleClass()

    ''' <summary>
    ''' These getters return the live objects, so callers change sections in place. CopyDataTo fills
    ''' a target's sections through the same getters.
    ''' </summary>
    Public ReadOnly Property CulvertXSection() As EdgeListClass
        Get
            Return m_CulvertXSection
        End Get
    End Property
    Public ReadOnly Property TrimmedDesignXSection() As EdgeListClass
        Get
            Return m_TrimmedDesignXSection
        End Get
    End Property

    Public ReadOnly Property TrimmedSubgradeXSection() As EdgeListClass
        Get
            Return m_TrimmedSubgradeXSection
        End Get
    End Property

    Public ReadOnly Property CulvertSchedule() As CulvertScheduleClass
        Get
            Return m_CulvertSchedule
        End Get
    End Property

    ''' <summary>
    ''' Like the head-hole and hydraulics arrays, these are indexed from 1. Slot 0 holds Nothing, so
    ''' UBound equals the number of items.
    ''' </summary>
    Private m_ModelFace() As ModelFaceClass
    Private m_ModelValue() As ModelValueClass

    ' arrays for left and right model side head holes
    Private m_LeftHeadHole() As ModelFaceClass
    ''' <summary>
    ''' Head holes are stored and copied per side. InitModelFaces empties both lists along with the
    ''' faces and values.
    ''' </summary>
    Private m_RightHeadHole() As ModelFaceClass

    ' variable for number of lines in desc
    Private m_nDescLines As Int16

    ''' <summary>
    ''' The component flags decide which model faces and model values Create_3D_Model_File writes.
    ''' AddModelFace and InitModelFaces clear all of them, so set them after the last face has been
    ''' added.
    ''' </summary>
    Private m_ModelSelected As Boolean
    Private m_ModelApron_Left As Boolean
    Private m_ModelApron_Right As Boolean
    Private m_ModelWingwall_1_Left As Boolean
    Private m_ModelWingwall_2_Left As Boolean
    Private m_ModelWingwall_1_Right As Boolean
    Private m_ModelWingwall_2_Right As Boolean
    Private m_ModelCulvert As Boolean
    Private m_ModelHeadwall_Left As Boolean
    Private m_ModelHeadwall_Right As Boolean
    Private m_ModelFooting_Left As Boolean
    Private m_ModelFooting_Right As Boolean
    Private m_ModelBase_Slab As Boolean
    ''' <summary>
    ''' GetDrainageDesc works in the X–Z plane of these points. The invert points under the
    ''' headwalls give the grade and the top length, and the two headwall points give the
    ''' outside-of-walls length.
    ''' </summary>
    Private m_LeftInvertPoint As New CulvertLibrary.PointClass
    Private m_RightInvertPoint As New CulvertLibrary.PointClass
    Private m_LeftInvertUnderHeadwall As New CulvertLibrary.PointClass
    Private m_RightInvertUnderHeadwall As New CulvertLibrary.PointClass
    Private m_LeftHeadwall As New CulvertLibrary.PointClass
    Private m_RightHeadwall As New CulvertLibrary.PointClass
    Private m_LeftHeadwallXDisplacement As Double
    Private m_LeftHeadwallZDisplacement As Double
    Private m_RightHeadwallXDisplacement As Double
    Private m_RightHeadwallZDisplacement As Double
    ''' <summary>
    ''' The depths and covers are held in metres. GetNatDthDesc and GetOverlayCoverDesc print them
    ''' in millimetres after multiplying by 1000.
    ''' </summary>
    Private m_LeftNatDth As Double
    Private m_RightNatDth As Double
    Private m_dLeftOverlayCover As Double
    Private m_dRightOverlayCover As Double

    ' standard drawings
    Private m_SD1174 As Boolean
    ''' <summary>
    ''' GetXSectionDesc lists the standard drawing flags in a fixed order. That method also switches
    ''' SD1359 on whenever it produces a materials line, and the flag stays on afterwards.
    ''' </summary>
    Private m_SD1303 As Boolean
    Private m_SD1304 As Boolean
    Private m_SD1305 As Boolean
    Private m_SD1316 As Boolean
    Private m_SD1317 As Boolean
    Private m_SD1318 As Boolean
    Private m_SD1319 As Boolean
    Private m_SD1320 As Boolean
    Private m_SD1359 As Boolean
    Private m_SD1243_1 As Boolean
    Private m_SD1243_2 As Boolean

    ''' <summary>
    ''' This is a 1-based list of CulvertDataClass records with the same slot-0 convention.
    ''' Trial_Current is a separate number that InitHydraulics resets to 0 and CopyDataTo copies as
    ''' it stands.
    ''' </summary>
    Private m_CulvertHydraulics() As CulvertDataClass
    Private m_Trial_Current As Int16

    ''' <summary>
    ''' InitializeClass resets the plane settings to 0 and True, and CopyDataTo carries them across.
    ''' </summary>
    Private m_VPlaneAngle As Double
    Private m_XZ_or_YZ As Boolean

    Public ReadOnly Property HasExistingSection() As Boolean
        Get
            ' True only when CulvertData is set and its AddToCulvert flag is on. AndAlso skips the
            ' flag read when CulvertData is Nothing.
            Return CulvertData IsNot Nothing AndAlso CulvertData.AddToCulvert
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' The arrays must exist before any NoOf property runs UBound on them, so the constructor
        ' builds them straight away.
        InitializeClass()
    End Sub

    Public Sub Initialize() ' For initializing when culvert "Quantities" selected

        ' Public reset that replaces every owned object and empties every array. Objects obtained
        ' earlier through the read-only getters are detached from this culvert afterwards.
        InitializeClass()
    End Sub

    Private Sub InitializeClass()

        ' New instances rather than cleared ones: each owned object is swapped out, so nothing is
        ' shared with a previous state or with a copy source.
        m_CulvertData = New CulvertDataClass

        m_CulvertXSection = New EdgeListClass()
        m_TrimmedDesignXSection = New EdgeListClass()
        m_TrimmedSubgradeXSection = New EdgeListClass()

        ' Culvert Schedule class
        m_CulvertSchedule = New CulvertScheduleClass()

        m_LeftInvertPoint = New PointClass
        m_RightInvertPoint = New PointClass
        m_LeftInvertUnderHeadwall = New PointClass
        m_RightInvertUnderHeadwall = New PointClass
        m_LeftHeadwall = New PointClass
        m_RightHeadwall = New PointClass
        ' InitModelFaces gives the face, value and head-hole arrays their single Nothing slot
        ' (count 0) and clears the component flags.
        InitModelFaces()
        'Add code to initialize headwall
        'displacements to 0.0
        m_LeftHeadwallXDisplacement = 0
        m_LeftHeadwallZDisplacement = 0
        m_RightHeadwallXDisplacement = 0
        m_RightHeadwallZDisplacement = 0
        m_LeftNatDth = 0
        m_RightNatDth = 0
        m_dLeftOverlayCover = 0
        m_dRightOverlayCover = 0

        m_VPlaneAngle = 0 ' 0 degree
        m_XZ_or_YZ = True ' xz plane

        ' standard drawings
        m_SD1174 = False
        m_SD1303 = False
        m_SD1304 = False
        m_SD1305 = False
        m_SD1316 = False
        m_SD1317 = False
        m_SD1318 = False
        m_SD1319 = False
        m_SD1320 = False
        m_SD1359 = False
        m_SD1243_1 = False
        m_SD1243_2 = False

        ' The hydraulics array gets its Nothing slot here, and Trial_Current is zeroed.
        InitHydraulics()
    End Sub


    ''' <summary>
    ''' Makes destObj a field-by-field replica. Owned objects are filled through their own
    ''' CopyDataTo into the target's instances, and each array is rebuilt one Add at a time so that
    ''' index i in the source matches index i in the target.
    ''' </summary>
    Public Overloads Sub CopyDataTo(ByRef destObj As CulvertClass)
        Dim i As Int16

        ' This must come first. It empties the target's arrays, so each following Add puts its new
        ' element at exactly index i; without it, elements would be appended after whatever the
        ' target already held.
        destObj.Initialize()
        ' destination object will contain matching descriptors
        Me.CulvertData.CopyDataTo(destObj.CulvertData)

        ' Reinitialize the XSection data
        Me.CulvertXSection.CopyDataTo(destObj.CulvertXSection)
        Me.TrimmedDesignXSection.CopyDataTo(destObj.TrimmedDesignXSection)
        Me.TrimmedSubgradeXSection.CopyDataTo(destObj.TrimmedSubgradeXSection)

        ' Culvert Schedule class
        Me.CulvertSchedule.CopyDataTo(destObj.CulvertSchedule)

        ' AddModelFace creates the empty face at the new last index, and the source face is then
        ' copied into it.
        For i = 1 To Me.NoOfModelFaces
            destObj.AddModelFace()
            Me.ModelFace(i).CopyDataTo(destObj.ModelFace(i))
        Next i

        ' transfer descriptors
        destObj.ModelSelected = Me.ModelSelected
        destObj.ModelApron_Left = Me.ModelApron_Left
        destObj.ModelWingwall_1_Left = Me.ModelWingwall_1_Left
        destObj.ModelWingwall_2_Left = Me.ModelWingwall_2_Left
        destObj.ModelWingwall_1_Right = Me.ModelWingwall_1_Right
        destObj.ModelWingwall_2_Right = Me.ModelWingwall_2_Right
        destObj.ModelApron_Right = Me.ModelApron_Right
        destObj.ModelCulvert = Me.ModelCulvert
        destObj.ModelHeadwall_Left = Me.ModelHeadwall_Left
        destObj.ModelHeadwall_Right = Me.ModelHeadwall_Right
        destObj.ModelFooting_Left = Me.ModelFooting_Left
        destObj.ModelFooting_Right = Me.ModelFooting_Right
        destObj.ModelBase_Slab = Me.ModelBase_Slab

        ' copy model values
        For i = 1 To Me.NoOfModelValues
            destObj.AddModelValue()
            Me.ModelValue(i).CopyDataTo(destObj.ModelValue(i))
        Next i

        ' Copy Left head holes
        For i = 1 To Me.NoOfLeftHeadHoles
            destObj.AddLeftHeadHole()
            Me.LeftHeadHole(i).CopyDataTo(destObj.LeftHeadHole(i))
        Next i

        ' copy Right head holes
        For i = 1 To Me.NoOfRightHeadHoles
            destObj.AddRightHeadHole()
            Me.RightHeadHole(i).CopyDataTo(destObj.RightHeadHole(i))
        Next i
        ' The point data goes into the target's own point objects, which Initialize has just
        ' created.
        Me.LeftInvertPoint.CopyDataTo(destObj.LeftInvertPoint)
        Me.RightInvertPoint.CopyDataTo(destObj.RightInvertPoint)
        Me.LeftInvertUnderHeadWall.CopyDataTo(destObj.LeftInvertUnderHeadWall)
        Me.RightInvertUnderHeadWall.CopyDataTo(destObj.RightInvertUnderHeadWall)
        Me.LeftHeadwall.CopyDataTo(destObj.LeftHeadwall)
        Me.RightHeadwall.CopyDataTo(destObj.RightHeadwall)
        ' The displacements are read from the source fields directly and set through the target's
        ' properties.
        destObj.LeftHeadwallXDisplacement = Me.m_LeftHeadwallXDisplacement
        destObj.LeftHeadwallZDisplacement = Me.m_LeftHeadwallZDisplacement
        destObj.RightHeadwallXDisplacement = Me.m_RightHeadwallXDisplacement
        destObj.RightHeadwallZDisplacement = Me.m_RightHeadwallZDisplacement
        'Add code to include the native depth
        destObj.LeftNatDth = Me.LeftNatDth
        destObj.RightNatDth = Me.RightNatDth

        destObj.LeftOverlayCover = Me.LeftOverlayCover
        destObj.RightOverlayCover = Me.RightOverlayCover

        ' External Plane
        destObj.VPlaneAngle = Me.VPlaneAngle
        destObj.XZ_or_YZ = Me.XZ_or_YZ

        ' standard drawing details
        destObj.SD1174 = Me.SD1174
        destObj.SD1303 = Me.SD1303
        destObj.SD1304 = Me.SD1304
        destObj.SD1305 = Me.SD1305
        destObj.SD1316 = Me.SD1316
        destObj.SD1317 = Me.SD1317
        destObj.SD1318 = Me.SD1318
        destObj.SD1319 = Me.SD1319
        destObj.SD1320 = Me.SD1320
        destObj.SD1359 = Me.SD1359
        destObj.SD1243_1 = Me.SD1243_1
        destObj.SD1243_2 = Me.SD1243_2

        ' copy hydraulics data
        For i = 1 To Me.NoOfCulvertHydraulics
            destObj.AddCulvertHydraulics()
            Me.CulvertHydraulics(i).CopyDataTo(destObj.CulvertHydraulics(i))
        Next
        ' Initialize zeroed Trial_Current on the target, so it is set last from the source.
        destObj.Trial_Current = Me.Trial_Current
    End Sub


    Public Sub InitModelFaces()
        ' ReDim to upper bound 0 leaves one slot, set to Nothing, so NoOfModelFaces reports 0.
        ReDim m_ModelFace(0)
        m_ModelFace(0) = Nothing
        m_ModelSelected = False
        m_ModelApron_Left = False
        m_ModelApron_Right = False
        m_ModelWingwall_1_Left = False
        m_ModelWingwall_2_Left = False
        m_ModelWingwall_1_Right = False
        m_ModelWingwall_2_Right = False
        m_ModelCulvert = False
        m_ModelHeadwall_Left = False
        m_ModelHeadwall_Right = False
        m_ModelFooting_Left = False
        m_ModelBase_Slab = False
        m_ModelFooting_Right = False
        ' Model values initialize
        ReDim m_ModelValue(0)
        m_ModelValue(0) = Nothing
        ' Left Side head holes
        ReDim m_LeftHeadHole(0)
        m_LeftHeadHole(0) = Nothing
        ' Right Side head holes
        ReDim m_RightHeadHole(0)
        m_RightHeadHole(0) = Nothing
    End Sub

    ' Initialize culvert hydraulics array
    Public Sub InitHydraulics()
        ' The same slot-0 convention applies: after this, NoOfCulvertHydraulics is 0 and
        ' Trial_Current is 0.
        ReDim m_CulvertHydraulics(0)
        m_CulvertHydraulics(0) = Nothing
        m_Trial_Current = 0
    End Sub

    Public Sub AddModelFace()
        ' Grows the upper bound by one. The next line reads NoOfModelFaces again and gets the new
        ' bound, so the face goes into the last slot. Example: count 2, ReDim Preserve to 3, face
        ' stored at index 3.
        ReDim Preserve m_ModelFace(Me.NoOfModelFaces + 1)
        m_ModelFace(Me.NoOfModelFaces) = New ModelFaceClass
        ' Initialize flags for model faces
        m_ModelSelected = False
        m_ModelApron_Left = False
        m_ModelApron_Right = False
        m_ModelWingwall_1_Left = False
        m_ModelWingwall_2_Left = False
        m_ModelWingwall_1_Right = False
        m_ModelWingwall_2_Right = False
        m_ModelCulvert = False
        m_ModelHeadwall_Left = False
        m_ModelHeadwall_Right = False
        m_ModelFooting_Left = False
        m_ModelFooting_Right = False
        m_ModelBase_Slab = False
    End Sub

    Public Sub AddModelValue()
        ' Appends one empty ModelValueClass at index count+1 and leaves the flags untouched.
        ' Update_ModelValue_Text relies on this to write the new last entry.
        ReDim Preserve m_ModelValue(Me.NoOfModelValues + 1)
        m_ModelValue(Me.NoOfModelValues) = New ModelValueClass
    End Sub


    Public Sub AddLeftHeadHole()
        ReDim Preserve m_LeftHeadHole(Me.NoOfLeftHeadHoles + 1)
        m_LeftHeadHole(Me.NoOfLeftHeadHoles) = New ModelFaceClass
    End Sub

    Public Sub AddRightHeadHole()
        ReDim Preserve m_RightHeadHole(Me.NoOfRightHeadHoles + 1)
        m_RightHeadHole(Me.NoOfRightHeadHoles) = New ModelFaceClass
    End Sub

    ' Add culvert hydraulics to collection
    Public Sub AddCulvertHydraulics()
        ' Appends an empty CulvertDataClass record at the new last index.
        ReDim Preserve m_CulvertHydraulics(Me.NoOfCulvertHydraulics + 1)
        m_CulvertHydraulics(Me.NoOfCulvertHydraulics) = New CulvertDataClass
    End Sub

    ' Remove culvert hydraulics from collection
    Public Sub DeleteCulvertHydraulics(ByRef i As Int16)
        Dim j As Int16

        ' An index outside 1..count does nothing. Otherwise the later items shift down one place,
        ' the old last slot is cleared, and the array shrinks by one. Example: count 3, delete 2:
        ' slot 2 takes item 3, slot 3 becomes Nothing, and the bound drops to 2. Deleting the last
        ' item skips the loop.
        If i > 0 And i <= Me.NoOfCulvertHydraulics Then
            ' shift all items down the list
            For j = i To Me.NoOfCulvertHydraulics - 1
                m_CulvertHydraulics(j) = m_CulvertHydraulics(j + 1)
            Next

            ' NoOfCulvertHydraulics still returns the old bound here, so the clear and the shrink
            ' both use the pre-delete count.
            m_CulvertHydraulics(Me.NoOfCulvertHydraulics) = Nothing

            ' reduce array size
            ReDim Preserve m_CulvertHydraulics(Me.NoOfCulvertHydraulics - 1)
        End If
    End Sub

    ' strSplit - True then split the line
    Private Function CompileDrainageDescription(ByRef strSplit As Boolean) As String
        ' Builds the schedule description. It also overwrites CulvertData.Desc with an underscored
        ' short form and appends up to three model values labelled Culvert_Left_Name1, Name2 and
        ' Name3. Each call appends new model values rather than replacing earlier ones. When
        ' strSplit is True, the parts go on separate lines and m_nDescLines counts them.
        Dim cData As CulvertDataClass
        Dim cSched As CulvertScheduleClass
        Dim j As Int16
        Dim strNewLine As String
        Dim tmpModelValue1, tmpModelValue2, tmpModelValue3 As String
        Dim tmpStr As String = ""
        Dim tmpUnits As String = ""

        Trace.WriteLine("Enter compileDrainageDesc")
        CompileDrainageDescription = ""
        tmpModelValue1 = ""
        tmpModelValue2 = ""
        tmpModelValue3 = ""
        ' The line count restarts at 1 on each call; the split points below add to it.
        m_nDescLines = 1
        cData = CulvertData
        cSched = CulvertSchedule
        strNewLine = vbCrLf

        ' With more than one cell the text is prefixed "nCells/". With one cell there is no
        ' prefix. A CulvertType matching none of the listed codes leaves tmpStr empty and Desc
        ' unchanged.
        If cData.nCells > 1 Then
            If cData.CulvertType = "RCP" Then
                tmpStr = cData.nCells & "/" & cData.CulvertID & " " & cData.LikeCulvertType
                tmpModelValue1 = tmpStr.Replace(" ", "_")
                cData.Desc = tmpModelValue1
            ElseIf cData.CulvertType = "RCP_PRECAST" Then
                tmpStr = cData.nCells & "/" & cData.CulvertID & " " & cData.LikeCulvertType
                tmpModelValue1 = tmpStr.Replace(" ", "_")
                cData.Desc = tmpModelValue1
            ElseIf cData.CulvertType = "RCBC" Then
                If cData.nSlabs > 0 Then
                    tmpStr = cData.nCells & "/" & cData.CulvertID & " SLBC"
                    tmpModelValue1 = tmpStr.Replace(" ", "_")
                    cData.Desc = tmpModelValue1
                    Trace.WriteLine("strsplit=" & strSplit)
                    If strSplit Then
                        tmpStr = tmpStr & strNewLine
                        m_nDescLines = m_nDescLines + 1
                    Else
                        tmpStr = tmpStr & "  "
                    End If
                    Trace.WriteLine("tmpstr=" & tmpStr)
                    ' Example: nCells 3, nSlabs 1, CulvertID A, SlabID B, LikeCulvertType T. Desc
                    ' becomes "3/A_SLBC" and Name2 becomes "(2/A_T_+_1/B_RCSS)". With strSplit the
                    ' text is "3/A SLBC", a line break, then "(2/A T + 1/B RCSS)", with
                    ' m_nDescLines 2.
                    tmpModelValue2 = "(" & (cData.nCells - cData.nSlabs) & "/" & cData.CulvertID & " " & cData.LikeCulvertType & " + " & cData.nSlabs & "/" & cData.SlabID & " RCSS)"
                    tmpStr = tmpStr & tmpModelValue2
                    tmpModelValue2 = tmpModelValue2.Replace(" ", "_")
                    Trace.WriteLine("final tmpstr=" & tmpStr)
                Else
                    tmpStr = cData.nCells & "/" & cData.CulvertID & " " & cData.LikeCulvertType
                    tmpModelValue1 = tmpStr.Replace(" ", "_")
                    cData.Desc = tmpModelValue1
                End If
            ElseIf cData.CulvertType = "RCBC_PRECAST" Then
                tmpStr = cData.nCells & "/" & cData.CulvertID & " " & cData.LikeCulvertType
                tmpModelValue1 = tmpStr.Replace(" ", "_")
                cData.Desc = tmpModelValue1
            ElseIf cData.CulvertType = "CSPl.P" Then
                ' A CSPIPStyle of 1 is labelled Helical, and any other value is labelled Nestable.
                If cData.CSPIPStyle = 1 Then
                    tmpStr = cData.nCells & "/" & cData.CulvertID & " Helical CSP"
                Else
                    tmpStr = cData.nCells & "/" & cData.CulvertID & " Nestable CSP"
                End If
                tmpModelValue1 = tmpStr.Replace(" ", "_")
                cData.Desc = tmpModelValue1
            End If
        Else
            If cData.CulvertType = "RCP" Then
                tmpStr = cData.CulvertID & " " & cData.LikeCulvertType
                tmpModelValue1 = tmpStr.Replace(" ", "_")
                cData.Desc = tmpModelValue1
            ElseIf cData.CulvertType = "RCP_PRECAST" Then
                tmpStr = cData.CulvertID & " " & cData.LikeCulvertType
                tmpModelValue1 = tmpStr.Replace(" ", "_")
                cData.Desc = tmpModelValue1
            ElseIf cData.CulvertType = "RCBC" Then
                tmpStr = cData.CulvertID & " " & cData.LikeCulvertType
                tmpModelValue1 = tmpStr.Replace(" ", "_")
                cData.Desc = tmpModelValue1
            ElseIf cData.CulvertType = "RCBC_PRECAST" Then
                tmpStr = cData.CulvertID & " " & cData.LikeCulvertType
                tmpModelValue1 = tmpStr.Replace(" ", "_")
                cData.Desc = tmpModelValue1
            ElseIf cData.CulvertType = "CSPl.P" Then
                If cData.CSPIPStyle = 1 Then
                    tmpStr = cData.CulvertID & " Helical CSP"
                Else
                    tmpStr = cData.CulvertID & " Nestable CSP"
                End If
                tmpModelValue1 = tmpStr.Replace(" ", "_")
                cData.Desc = tmpModelValue1
            End If
        End If

        tmpUnits = ""
        If cData.CulvertType = "RCP" Or cData.CulvertType = "RCP_PRECAST" Then
            For j = 1 To cSched.NoOfUnitTypes
                If cSched.UnitQuantity(j) > 0 Then
                    ' Each unit type with a positive quantity adds "quantity×nCells/entry " using
                    ' the schedule's default indexed value. Example: UnitQuantity(1) 4 and nCells
                    ' 2 give "8/" followed by entry 1.
                    tmpUnits = tmpUnits & (cSched.UnitQuantity(j) * cData.nCells) & "/" & cSched(j) & " "
                End If
            Next j
        ElseIf cData.CulvertType = "RCBC" Or cData.CulvertType = "RCBC_PRECAST" Then
            For j = 1 To cSched.NoOfUnitTypes
                If cSched.UnitQuantity(j) > 0 Then
                    ' Box types multiply by nCells − nSlabs, so the slab cells are left out of the
                    ' unit count.
                    tmpUnits = tmpUnits & (cSched.UnitQuantity(j) * (cData.nCells - cData.nSlabs)) & "/" & cSched(j) & " "
                End If
            Next j
        ElseIf cData.CulvertType = "CSPl.P" Then
            ' CSP culverts get an end-treatment phrase in place of a unit list, chosen from the
            ' two bevel flags.
            If cData.CSPIPLeftEnd And cData.CSPIPRightEnd Then
                tmpUnits = "Both ends Bevelled"
            ElseIf cData.CSPIPLeftEnd Then
                tmpUnits = "Left end Bevelled"
            ElseIf cData.CSPIPRightEnd Then
                tmpUnits = "Right end Bevelled"
            Else
                tmpUnits = "Square ends"
            End If
        End If

        If strSplit Then
            ' An empty unit list still adds "()" to the text. The split form adds one more line to
            ' the count.
            tmpStr = Trim(tmpStr) & strNewLine & "(" & Trim(tmpUnits) & ")"
            m_nDescLines = m_nDescLines + 1
        Else
            tmpStr = Trim(tmpStr) & "  (" & Trim(tmpUnits) & ")"
        End If

        tmpModelValue3 = tmpUnits.Trim().Replace(" ", "_")
        ' The Name3 value is set only when units exist, so an empty list produces no Name3 model
        ' value.
        If tmpModelValue3 <> "" Then tmpModelValue3 = "(" & tmpModelValue3 & ")"

        ' Empty parts are skipped, so one call appends between zero and three model values.
        If tmpModelValue1 <> "" Then
            Update_ModelValue_Text("Culvert", "L", "Name1", tmpModelValue1)
        End If
        If tmpModelValue2 <> "" Then
            Update_ModelValue_Text("Culvert", "L", "Name2", tmpModelValue2)
        End If
        If tmpModelValue3 <> "" Then
            Update_ModelValue_Text("Culvert", "L", "Name3", tmpModelValue3)
        End If

        CompileDrainageDescription = tmpStr
        Trace.WriteLine("tmpModelValue1=" & tmpModelValue1)
        Trace.WriteLine("tmpModelValue2=" & tmpModelValue2)
        Trace.WriteLine("tmpModelValue3=" & tmpModelValue3)
    End Function

    ''' <summary>
    ''' Builds the first line of the cross-section description in this order: count, ID and type,
    ''' the bracketed unit list (left out for continuous units), class and joint for pipe types, and
    ''' a length clause. Nothing is written back into CulvertData or the model values.
    ''' </summary>
    Private Function GetDrainageDesc() As String
        Dim cData As CulvertDataClass
        Dim cSched As CulvertScheduleClass
        Dim j As Int16
        Dim tmpStr As String = ""
        Dim tmpDesc As String = ""

        Trace.WriteLine("Enter GetDrainageDesc")
        GetDrainageDesc = ""
        cData = CulvertData
        cSched = CulvertSchedule
        tmpStr = ""
        Dim strSuffix As String
        ' The schedule's ActualLength is used for the overall-length clauses.
        Dim dLength As Double = cSched.ActualLength
        Dim dWallLength, dXDiff, dGrade As Double

        If CulvertData.CulvertType <> "CSPl.P" Then
            If CulvertData.CulvertType = "RCBC" Then
                For j = 1 To cSched.NoOfUnitTypes
                    ' When UnitContinuous is set, no unit entries are added and the bracket step
                    ' below is skipped. Non-CSP types then carry an empty unit part.
                    If cSched.UnitQuantity(j) > 0 And Not CulvertData.UnitContinuous Then
                        tmpStr = tmpStr & (cSched.UnitQuantity(j) * (cData.nCells - cData.nSlabs)) & "/" & cSched(j) & " "
                    End If
                Next j
            Else
                For j = 1 To cSched.NoOfUnitTypes
                    If cSched.UnitQuantity(j) > 0 And Not CulvertData.UnitContinuous Then
                        tmpStr = tmpStr & (cSched.UnitQuantity(j) * cData.nCells) & "/" & cSched(j) & " "
                    End If
                Next j
            End If
        Else
            If CulvertData.CSPIPStyle = 1 Then
                tmpStr = tmpStr & "Helical    "
            Else
                tmpStr = tmpStr & "Nestable    "
            End If
        End If

        ' Trim removes the trailing space, or the run of spaces after the CSP style word, before
        ' the brackets go on.
        If Not CulvertData.UnitContinuous Then tmpStr = "(" & Trim(tmpStr) & ")"

        ' strSuffix stays empty, so the concatenations that include it add nothing.
        strSuffix = ""
        If cData.nCells > 1 Then
            If cData.CulvertType = "RCP" Then
                tmpDesc = cData.nCells & "/" & cData.CulvertID & strSuffix & " " & cData.LikeCulvertType
                tmpStr = tmpDesc & " " & tmpStr
            ElseIf cData.CulvertType = "RCBC" Then
                If cData.nSlabs > 0 Then
                    tmpDesc = cData.nCells & "/" & cData.CulvertID & strSuffix & " SLBC"
                    tmpDesc = tmpDesc & " (" & (cData.nCells - cData.nSlabs) & "/" & cData.CulvertID & " " & cData.LikeCulvertType & " + " & cData.nSlabs & "/" & cData.SlabID & " RCSS)"
                    ' A multi-cell box with slab links puts its breakdown on the first line and
                    ' the unit list after a line break.
                    tmpStr = tmpDesc & vbCrLf & tmpStr
                    Trace.WriteLine("tmpstr=" & tmpStr)
                Else
                    tmpDesc = cData.nCells & "/" & cData.CulvertID & strSuffix & " " & cData.LikeCulvertType
                    tmpStr = tmpDesc & " " & tmpStr
                End If
            ElseIf cData.CulvertType = "CSPl.P" Then
                tmpDesc = cData.nCells & "/" & cData.CulvertID & " CSP"
                tmpStr = tmpDesc & " " & tmpStr
            ElseIf cData.CulvertType = "RCP_PRECAST" Then
                tmpDesc = cData.nCells & "/" & cData.CulvertID & strSuffix & " " & cData.LikeCulvertType
                tmpStr = tmpDesc & " " & tmpStr
            ElseIf cData.CulvertType = "RCBC_PRECAST" Then
                tmpDesc = cData.nCells & "/" & cData.CulvertID & strSuffix & " " & cData.LikeCulvertType
                tmpStr = tmpDesc & " " & tmpStr
            End If
        Else
            ' With one cell, a type matching none of the branches leaves tmpDesc empty, so tmpStr
            ' starts with a space.
            If cData.CulvertType = "RCP" Then
                tmpDesc = cData.CulvertID & strSuffix & " " & cData.LikeCulvertType
            ElseIf cData.CulvertType = "RCBC" Then
                tmpDesc = cData.CulvertID & strSuffix & " " & cData.LikeCulvertType
            ElseIf cData.CulvertType = "CSPl.P" Then
                tmpDesc = cData.CulvertID & " CSP"
            ElseIf cData.CulvertType = "RCP_PRECAST" Then
                tmpDesc = cData.CulvertID & strSuffix & " " & cData.LikeCulvertType
            ElseIf cData.CulvertType = "RCBC_PRECAST" Then
                tmpDesc = cData.CulvertID & strSuffix & " " & cData.LikeCulvertType
            End If
            tmpStr = tmpDesc & " " & tmpStr
        End If

        If cData.CulvertType = "RCP" Or cData.CulvertType = "RCP_PRECAST" Then
            tmpDesc = ""
            ' Pipe types add " (Class x, joint)" after the description.
            tmpDesc = "(Class " & cData.PipeClass & ","
            tmpStr = tmpStr & " " & tmpDesc & " " & cData.JointType & ")"
        End If

        ' Not L Or Not R equals Not (L And R). The length clause below is used for every non-CSP
        ' type, and for CSP unless both ends are bevelled; that both-bevelled case reports overall
        ' and top lengths instead.
        If cData.CulvertType <> "CSPl.P" Or (Not cData.CSPIPLeftEnd Or Not cData.CSPIPRightEnd) Then
            dGrade = 0
            dXDiff = Math.Abs(RightInvertUnderHeadWall.X - LeftInvertUnderHeadWall.X)
            ' The grade is |ΔZ/ΔX| between the invert points under the headwalls. It stays 0 when
            ' ΔX is at most 0.0001, which avoids dividing by a near-zero run.
            If dXDiff > 0.0001 Then dGrade = Math.Abs((RightInvertUnderHeadWall.Z - LeftInvertUnderHeadWall.Z) / (RightInvertUnderHeadWall.X - LeftInvertUnderHeadWall.X))
            ' Example: inverts at X 0, Z 10 and X 12, Z 10.6 give a grade of 0.6/12 = 0.05, which
            ' is above the threshold. The clause then uses the straight X–Z distance between
            ' LeftHeadwall and RightHeadwall, about 12.01. A zero skew with a gentler grade uses
            ' ActualLength instead.
            If cData.SkewAngle <> 0 Or dGrade > 0.03490658503988659 Then
                dWallLength = Math.Sqrt((RightHeadwall.X - LeftHeadwall.X) ^ 2 + (RightHeadwall.Z - LeftHeadwall.Z) ^ 2)
                tmpStr = tmpStr & " (" & Format(dWallLength, "0.00") & " outside of walls)"
            Else
                tmpStr = tmpStr & " (" & Format(dLength, "0.00") & " overall length)"
            End If
        Else
            ' For a CSP with both ends bevelled, the top length is the X–Z distance between the
            ' invert points under the headwalls, shown after the overall length.
            tmpStr = tmpStr & " (" & Format(dLength, "0.00") & " overall , "
            dWallLength = Math.Sqrt((RightInvertUnderHeadWall.X - LeftInvertUnderHeadWall.X) ^ 2 + (RightInvertUnderHeadWall.Z - LeftInvertUnderHeadWall.Z) ^ 2)
            tmpStr = tmpStr & Format(dWallLength, "0.00") & " Top) "
        End If

        GetDrainageDesc = tmpStr
    End Function

    ''' <summary>
    ''' Builds the multi-line cross-section text in this order: drainage line with chainage, skew,
    ''' base slab concrete, walls, apron, materials, standard drawings and dimensions. Each part
    ''' ends with CRLF, and parts with nothing to say are left out. Side effect: a non-empty
    ''' materials line sets SD1359 True on this object.
    ''' </summary>
    Public Function GetXSectionDesc() As String
        Trace.WriteLine("culvertdata.chainage=" & CulvertData.Chainage)
        Dim nSkew As Integer
        Dim dSkewFrac As Double
        Dim strDesc, tmpStr As String
        Dim bWingwall As Boolean
        Dim dLength As Double
        Dim bComma As Boolean
        Dim nItems As Int16
        Dim lng_chn As Long
        Dim dbl_chn As Double = 0

        lng_chn = 0
        strDesc = GetDrainageDesc()
        ' A non-numeric chainage just ends the drainage line.
        If IsNumeric(CulvertData.Chainage) Then
            dbl_chn = CDbl(CulvertData.Chainage)
            Trace.WriteLine("dbl_chn=" & dbl_chn)
            lng_chn = CLng(dbl_chn)
            Trace.WriteLine("lng_chn=" & lng_chn)
            ' CLng rounds to the nearest whole number. If that is within 0.0001 of the value, the
            ' chainage prints with no decimals, otherwise with up to three. Example: 1250.0 gives
            ' 1250, and 1250.25 gives 1250.25.
            If Math.Abs(lng_chn - dbl_chn) < 0.0001 Then
                strDesc = strDesc & " " & Format(lng_chn, "#") & vbCrLf
            Else
                strDesc = strDesc & " " & Format(dbl_chn, "#.###") & vbCrLf
            End If
        Else
            strDesc = strDesc & vbCrLf
        End If

        If CulvertData.Skewed Then
            dLength = CulvertSchedule.ActualLength
            ' Int takes the floor of the skew number, and a fractional part below 0.001 counts as
            ' whole. Example: SkewNo 3 prints "Skew Number 3" with the angle in whole degrees.
            ' SkewNo 2.5 prints both values with "0.0##", so the number shows as 2.5. SkewAngle is
            ' in radians and is converted for display.
            nSkew = CInt(Int(CulvertData.SkewNo))
            dSkewFrac = CulvertData.SkewNo - nSkew
            If Math.Abs(dSkewFrac) < 0.001 Then
                strDesc = strDesc & "Skew Angle " & Format(Geometry.RadiansToDegrees(CulvertData.SkewAngle), "0") & "dgs"
                strDesc = strDesc & " Skew Number " & nSkew
            Else
                strDesc = strDesc & "Skew Angle " & Format(Geometry.RadiansToDegrees(CulvertData.SkewAngle), "0.0##") & "dgs"
                strDesc = strDesc & " Skew Number " & Format(CulvertData.SkewNo, "0.0##")
            End If
            strDesc = strDesc & " (" & Format(dLength, "0.00") & " overall length)" & vbCrLf
        End If

        ' Any non-zero base slab concrete volume gets its own line, to one decimal.
        If CulvertSchedule.BaseConc <> 0 Then strDesc = strDesc & "Base Slab Conc. " & Format(CulvertSchedule.BaseConc, "0.0") & "m3" & vbCrLf

        ' wingwalls and endwalls
        tmpStr = ""
        bWingwall = True
        ' WingwallType 1 to 4 produces a wingwall line. Any other value falls through to the
        ' endwall text for the culvert type.
        If CulvertData.WingwallType = 1 Then
            tmpStr = "Wingwall Type 1"
        ElseIf CulvertData.WingwallType = 2 Then
            tmpStr = "Wingwall Type 2"
        ElseIf CulvertData.WingwallType = 3 Then
            tmpStr = "Wingwall Type 3"
        ElseIf CulvertData.WingwallType = 4 Then
            tmpStr = "Wingwall Type 4"
        Else
            bWingwall = False
        End If

        If bWingwall Then
            ' When either side has custom wingwalls, the concrete goes right after the type label.
            ' Otherwise the same figures are added at the end of the line, so each appears once.
            If CulvertData.LeftWingwallUse Or CulvertData.RightWingwallUse Then
                If CulvertSchedule.EndConc_UnReinforced > 0.001 Then tmpStr = tmpStr & " (U)Conc. " & Format(CulvertSchedule.EndConc_UnReinforced, "0.0") & "m3"
                If CulvertSchedule.EndConc_Reinforced > 0.001 Then tmpStr = tmpStr & " (R)Conc. " & Format(CulvertSchedule.EndConc_Reinforced, "0.0") & "m3"
            End If

            ' Symmetric case: batter slopes within 0.001 and no custom walls give a single
            ' bracket. It uses the left lengths when w1len is non-zero, else the right lengths.
            ' Example: w1len 3.0 and w2len 3.0 give "(W1,W2 3.0)"; unequal lengths list W1 and W2
            ' separately.
            If Math.Abs(CulvertData.LeftBatterSlope - CulvertData.RightBatterSlope) < 0.001 And (Not CulvertData.LeftWingwallUse And Not CulvertData.RightWingwallUse) Then
                If Math.Abs(CulvertSchedule.w1len) > 0.001 Then
                    If Math.Abs(CulvertSchedule.w1len - CulvertSchedule.w2len) <= 0.001 Then
                        tmpStr = tmpStr & " (W1,W2 " & Format(CulvertSchedule.w1len, "0.0") & ")"
                    Else
                        tmpStr = tmpStr & " (W1 " & Format(CulvertSchedule.w1len, "0.0") & ", W2 " & Format(CulvertSchedule.w2len, "0.0") & ")"
                    End If
                Else
                    If Math.Abs(CulvertSchedule.RightW1Len - CulvertSchedule.RightW2Len) < 0.001 Then
                        tmpStr = tmpStr & " (W1,W2 = " & Format(CulvertSchedule.RightW1Len, "0.0") & ")"
                    Else
                        tmpStr = tmpStr & " (W1 " & Format(CulvertSchedule.RightW1Len, "0.0") & ", W2 " & Format(CulvertSchedule.RightW2Len, "0.0") & ")"
                    End If
                End If
            Else
                ' Custom walls start the per-side brackets on a new line; plain walls continue
                ' after a space.
                If CulvertData.LeftWingwallUse Or CulvertData.RightWingwallUse Then
                    tmpStr = tmpStr & vbCrLf
                Else
                    tmpStr = tmpStr & " "
                End If

                ' left side
                If Math.Abs(CulvertSchedule.w1len) > 0.001 Then
                    If Math.Abs(CulvertSchedule.w1len - CulvertSchedule.w2len) < 0.001 Then
                        If CulvertData.LeftWingwallUse Then
                            tmpStr = tmpStr & "(Left W1,W2 " & Format(CulvertSchedule.w1len, "0.0") & ", Ang. " & Format(CulvertData.W1AngLeft * 180 / Math.PI, "#") & "dgs) "
                        Else
                            tmpStr = tmpStr & "(Left W1,W2 " & Format(CulvertSchedule.w1len, "0.0") & ") "
                        End If
                    Else
                        If CulvertData.LeftWingwallUse Then
                            tmpStr = tmpStr & "(Left W1 " & Format(CulvertSchedule.w1len, "0.0") & ", Ang. " & Format(CulvertData.W1AngLeft * 180 / Math.PI, "#") & "dgs; W2 " & Format(CulvertSchedule.w2len, "0.0") & ", Ang. " & Format(CulvertData.W2AngLeft * 180 / Math.PI, "#") & "dgs) "
                        Else
                            tmpStr = tmpStr & "(Left W1 " & Format(CulvertSchedule.w1len, "0.0") & ", W2 " & Format(CulvertSchedule.w2len, "0.0") & ") "
                        End If
                    End If
                End If

                ' right side
                If Math.Abs(CulvertSchedule.RightW1Len) > 0.001 Then
                    If Math.Abs(CulvertSchedule.RightW1Len - CulvertSchedule.RightW2Len) < 0.001 Then
                        If CulvertData.RightWingwallUse Then
                            tmpStr = tmpStr & "(Right W1,W2 " & Format(CulvertSchedule.RightW1Len, "0.0") & ", Ang. " & Format(CulvertData.W1AngRight * 180 / Math.PI, "#") & "dgs)"
                        Else
                            tmpStr = tmpStr & "(Right W1,W2 " & Format(CulvertSchedule.RightW1Len, "0.0") & ")"
                        End If
                    Else
                        If CulvertData.RightWingwallUse Then
                            tmpStr = tmpStr & "(Right W1 " & Format(CulvertSchedule.RightW1Len, "0.0") & ", Ang. " & Format(CulvertData.W1AngRight * 180 / Math.PI, "#") & "dgs; W2 " & Format(CulvertSchedule.RightW2Len, "0.0") & ", Ang. " & Format(CulvertData.W2AngRight * 180 / Math.PI, "#") & "dgs)"
                        Else
                            tmpStr = tmpStr & "(Right W1 " & Format(CulvertSchedule.RightW1Len, "0.0") & ", W2 " & Format(CulvertSchedule.RightW2Len, "0.0") & ")"
                        End If
                    End If
                End If
            End If

            ' Trim drops the trailing space left after the left-side bracket when the right side
            ' adds nothing.
            tmpStr = Trim(tmpStr)
            If Not CulvertData.LeftWingwallUse And Not CulvertData.RightWingwallUse Then
                If CulvertSchedule.EndConc_UnReinforced > 0.001 Then tmpStr = tmpStr & " (U)Conc. " & Format(CulvertSchedule.EndConc_UnReinforced, "0.0") & "m3"
                If CulvertSchedule.EndConc_Reinforced > 0.001 Then tmpStr = tmpStr & " (R)Conc. " & Format(CulvertSchedule.EndConc_Reinforced, "0.0") & "m3"
            End If
        Else
            If CulvertData.CulvertType = "RCP_PRECAST" Or CulvertData.CulvertType = "RCBC_PRECAST" Then
                tmpStr = tmpStr & "Precast Endwalls"
            ElseIf CulvertData.CulvertType = "RCP" Or CulvertData.CulvertType = "CSPl.P" And (Not CulvertData.CSPIPLeftEnd Or Not CulvertData.CSPIPRightEnd) Then
                If CulvertSchedule.EndConc_UnReinforced > 0.001 Then tmpStr = tmpStr & "Endwalls: (U)Conc. " & Format(CulvertSchedule.EndConc_UnReinforced, "0.0") & "m3"
            ElseIf CulvertData.CulvertType = "RCBC" Then
                If CulvertSchedule.EndConc_Reinforced > 0.001 Then tmpStr = "Endwalls (R)Conc. " & Format(CulvertSchedule.EndConc_Reinforced, "0.0") & "m3"
            End If

            ' For CSP, two bevelled ends replace the whole endwall text. A single bevelled end is
            ' appended after a comma when endwall concrete was already listed.
            If CulvertData.CulvertType = "CSPl.P" Then
                If CulvertData.CSPIPLeftEnd And CulvertData.CSPIPRightEnd Then
                    tmpStr = "Bevelled ends"
                ElseIf CulvertData.CSPIPLeftEnd Then
                    If tmpStr <> "" Then tmpStr = tmpStr & ", "
                    tmpStr = tmpStr & "Left bevelled end"
                ElseIf CulvertData.CSPIPRightEnd Then
                    If tmpStr <> "" Then tmpStr = tmpStr & ", "
                    tmpStr = tmpStr & "Right bevelled end"
                End If
            End If
        End If

        If tmpStr <> "" Then strDesc = strDesc & tmpStr & vbCrLf

        ' aprons
        tmpStr = ""
        ' Apron types 1 to 4 each give one phrase, with cut-off wall concrete added when it
        ' exceeds 0.001 m3. Precast culverts with no apron type list the cut-off wall, headwall
        ' extension and anchor bars instead.
        If CulvertData.ApronType = 1 Then
            tmpStr = "Rock Pitch Apron (Type 1) Area " & Format(CulvertSchedule.ApronRock, "0.0") & "m2"
            If CulvertSchedule.CutOffWalls > 0.001 Then tmpStr = tmpStr & ", C/O Wall Conc. " & Format(CulvertSchedule.CutOffWalls, "0.0") & "m3"
        ElseIf CulvertData.ApronType = 2 Then
            tmpStr = "Wire Mattress Apron (Type 2) Area " & Format(CulvertSchedule.ApronMattArea, "0.0") & "m2, Thickness " & Format(CulvertSchedule.ApronMattThick * 1000, "#") & "mm"
        ElseIf CulvertData.ApronType = 3 Then
            tmpStr = "Reinforced Conc. Apron (Type 3) Conc. " & Format(CulvertSchedule.ApronConc, "0.0") & "m3"
            If CulvertSchedule.CutOffWalls > 0.001 Then tmpStr = tmpStr & ", C/O Wall Conc. " & Format(CulvertSchedule.CutOffWalls, "0.0") & "m3"
        ElseIf CulvertData.ApronType = 4 Then
            tmpStr = "Mass Conc. Apron (Type 4) Conc. " & Format(CulvertSchedule.ApronUnReoConc, "0.0") & "m3"
            If CulvertSchedule.CutOffWalls > 0.001 Then tmpStr = tmpStr & ", C/O Wall Conc. " & Format(CulvertSchedule.CutOffWalls, "0.0") & "m3"
        ElseIf CulvertData.CulvertType = "RCP_PRECAST" Or CulvertData.CulvertType = "RCBC_PRECAST" Then
            tmpStr = tmpStr & "C/O Wall Conc. " & Format(CulvertSchedule.CutOffWalls, "0.0") & "m3"
            tmpStr = tmpStr & ", Headwall Extension Conc. " & Format(CulvertSchedule.PrecastEndsHWextVol, "0.0") & "m3"
            tmpStr = tmpStr & ", " & Format(CulvertSchedule.PrecastEndsAnchorBarsNo, "#0") & " M12 anchor bars"
        End If
        ' The apron length is given in millimetres and rounded up by Utils.RoundUp. It is added
        ' only for culverts not flagged large and with a non-zero apron type.
        If Not CulvertData.IsCulvertLarge And CulvertData.ApronType <> 0 Then tmpStr = tmpStr & ", Length " & Format(CulvertLibrary.Utils.RoundUp(CulvertData.ApronLengthenedTo * 1000, 3), "0") & "mm"

        If tmpStr <> "" Then strDesc = strDesc & tmpStr & vbCrLf

        ' materials
        tmpStr = ""
        ' nItems counts the entries on the current text line. A third entry starts a new line, so
        ' there are at most two per line. Example: all four materials non-zero give Overlay and
        ' Backfill on one line, then Bedding/Haunch and Bedding Steel Pipes on the next.
        nItems = 0
        If CulvertSchedule.OLM <> 0 Then
            tmpStr = "Overlay Material " & Format(CulvertSchedule.OLM, "0.0") & "m3"
            nItems = 1
        End If
        If CulvertSchedule.FBM <> 0 Then
            If nItems = 1 Then tmpStr = Trim(tmpStr) & ", "
            tmpStr = Trim(tmpStr & "Backfill Material " & Format(CulvertSchedule.FBM, "0.0") & "m3")
            nItems = nItems + 1
        End If
        If CulvertSchedule.BHM <> 0 Then
            If nItems = 2 Then
                tmpStr = tmpStr & vbCrLf
                nItems = 0
            End If
            If nItems > 0 Then tmpStr = tmpStr & ", "
            tmpStr = tmpStr & "Bedding/Haunch Material " & Format(CulvertSchedule.BHM, "0.0") & "m3"
            ' Only RCP culverts tag the bedding material with the support code: BackfillSupport 1
            ' gives H2 and 2 gives HS3.
            If CulvertData.CulvertType = "RCP" Then
                If CulvertData.BackfillSupport = 1 Then
                    tmpStr = tmpStr & " (H2)"
                ElseIf CulvertData.BackfillSupport = 2 Then
                    tmpStr = tmpStr & " (HS3)"
                End If
            End If
            nItems = nItems + 1
        End If
        If CulvertSchedule.BSP <> 0 Then
            If nItems = 2 Then
                tmpStr = tmpStr & vbCrLf
                nItems = 0
            End If
            If nItems > 0 Then tmpStr = tmpStr & ", "
            tmpStr = tmpStr & "Bedding Steel Pipes " & Format(CulvertSchedule.BSP, "0.0") & "m3"
        End If

        ' Any materials text also turns on the SD1359 flag. Because it is set on the object, the
        ' flag persists into later calls and into CopyDataTo.
        If Trim(tmpStr) <> "" Then
            strDesc = strDesc & tmpStr & vbCrLf
            SD1359 = True
        End If

        ' standard drawings
        bComma = False
        ' bComma puts a comma before every drawing after the first. With no flags set, the line
        ' reads just "Standard Drawings -".
        strDesc = strDesc & "Standard Drawings -"
        If SD1174 Then
            strDesc = strDesc & " 1174"
            bComma = True
        End If
        If SD1303 Then
            If bComma Then strDesc = strDesc & ","
            strDesc = strDesc & " 1303"
            bComma = True
        End If
        If SD1304 Then
            If bComma Then strDesc = strDesc & ","
            strDesc = strDesc & " 1304"
            bComma = True
        End If
        If SD1305 Then
            If bComma Then strDesc = strDesc & ","
            strDesc = strDesc & " 1305"
            bComma = True
        End If
        If SD1316 Then
            If bComma Then strDesc = strDesc & ","
            strDesc = strDesc & " 1316"
            bComma = True
        End If
        If SD1317 Then
            If bComma Then strDesc = strDesc & ","
            strDesc = strDesc & " 1317"
            bComma = True
        End If
        If SD1318 Then
            If bComma Then strDesc = strDesc & ","
            strDesc = strDesc & " 1318"
            bComma = True
        End If
        If SD1319 Then
            If bComma Then strDesc = strDesc & ","
            strDesc = strDesc & " 1319"
            bComma = True
        End If
        If SD1320 Then
            If bComma Then strDesc = strDesc & ","
            strDesc = strDesc & " 1320"
            bComma = True
        End If
        If SD1359 Then
            If bComma Then strDesc = strDesc & ","
            strDesc = strDesc & " 1359"
            bComma = True
        End If
        If SD1243_1 Then
            If bComma Then strDesc = strDesc & ","
            strDesc = strDesc & " 1243/1"
            bComma = True
        End If
        If SD1243_2 Then
            If bComma Then strDesc = strDesc & ","
            strDesc = strDesc & " 1243/2"
            bComma = True
        End If
        strDesc = strDesc & vbCrLf

        ' dimensions
        If CulvertData.CulvertType = "RCP" Or CulvertData.CulvertType = "RCP_PRECAST" Then
            ' Dimensions are stored in metres and printed as whole millimetres.
            strDesc = strDesc & "External Dia. " & Format(CulvertData.ExtWd * 1000, "0") & "mm, Pipe Thick. " & Format(CulvertData.LegThick * 1000, "0")
            strDesc = strDesc & "mm, Headwall Ht. " & Format(CulvertData.HeadHt * 1000, "0") & "mm" & vbCrLf
        ElseIf CulvertData.CulvertType = "CSPl.P" Then
            strDesc = strDesc & "External Dia. " & Format(CulvertData.ExtWd * 1000, "0") & "mm"
            If Not CulvertData.CSPIPLeftEnd Or Not CulvertData.CSPIPRightEnd Then strDesc = strDesc & ", Headwall Ht. " & Format(CulvertData.HeadHt * 1000, "0") & "mm"
            strDesc = strDesc & vbCrLf
        ElseIf CulvertData.CulvertType = "RCBC" Or CulvertData.CulvertType = "RCBC_PRECAST" Then
            strDesc = strDesc & "External Box Wd. " & Format(CulvertData.ExtWd * 1000, "0") & "mm, Internal Ht. " & Format(CulvertData.IntHt * 1000, "0") & "mm, Deck Thick. " & Format(CulvertData.DeckThick * 1000, "0") & "mm" & vbCrLf
            strDesc = strDesc & "Leg Thick. " & Format(CulvertData.LegThick * 1000, "0") & "mm"
            Dim dBaseThick As Double = CulvertData.BaseThick
            ' In an aggressive environment, BaseThickAg replaces BaseThick in the printed base
            ' slab thickness.
            If CulvertData.AggresEnv Then dBaseThick = CulvertData.BaseThickAg
            If CulvertData.nSlabs > 0 Then
                ' With slab links, the crown headwall height adds the slab thickness. Example:
                ' HeadHt 0.6 and SlabThick 0.15 print 750mm on crown and 600mm on slablink.
                strDesc = strDesc & ", Headwall Ht. on Crown " & Format((CulvertData.HeadHt + CulvertData.SlabThick) * 1000, "0") & "mm, on Slablink " & Format(CulvertData.HeadHt * 1000, "0") & "mm" & vbCrLf
                strDesc = strDesc & "Slablink Wd. " & Format(CulvertData.SlabWd * 1000, "0") & "mm, Slablink Thick. " & Format(CulvertData.SlabThick * 1000, "0") & "mm, Baseslab Thick. " & Format(dBaseThick * 1000, "0") & "mm" & vbCrLf
            Else
                strDesc = strDesc & ", Headwall Ht. " & Format(CulvertData.HeadHt * 1000, "0") & "mm, Baseslab Thick. " & Format(dBaseThick * 1000, "0") & "mm" & vbCrLf
            End If
        End If

        Return strDesc
    End Function

    ''' <summary>
    ''' Returns two lines, left then right, giving the depth from the natural surface to each invert
    ''' point in millimetres. Depths beyond 22 m either way print as "extra large", which also keeps
    ''' dNatDth × 1000 inside the Int16 range CShort accepts. CShort rounds halves to even: 0.0625 m
    ''' prints as 62mm.
    ''' </summary>
    Public Function GetNatDthDesc() As String
        Dim strResult As String
        Dim tmpDesc As String = ""
        Dim strLabel As String = "Depth from natural surface to Left Invert Point = "
        Dim dNatDth As Double = LeftNatDth
        Dim tmpNatDthNeeded As Double = 0

        If CulvertData.CulvertType = "RCP" Or CulvertData.CulvertType = "RCP_PRECAST" Then
            If CulvertData.BackfillType = 1 Then
                If CulvertData.BackfillSupport = 1 Then
                    tmpNatDthNeeded = CulvertData.RCPMinNatDth + CulvertData.HaunchDth - CulvertData.LegThick
                ElseIf CulvertData.BackfillSupport = 2 Then
                    tmpNatDthNeeded = 0.7 * CulvertData.ExtWd - CulvertData.LegThick
                End If
            ElseIf CulvertData.BackfillType = 2 Then
                tmpNatDthNeeded = CulvertData.ExtWd + CulvertData.RCPOverlayCov - CulvertData.LegThick
            End If
        ElseIf CulvertData.CulvertType = "RCBC" Or CulvertData.CulvertType = "RCBC_PRECAST" Then
            tmpNatDthNeeded = CulvertData.RCBCMinNatDth
        End If

        If CulvertData.CulvertType = "RCP" Or CulvertData.CulvertType = "RCP_PRECAST" Then
            If Math.Abs(dNatDth) > 22 Then
                tmpDesc = strLabel & " extra large" & vbCrLf
            Else
                tmpDesc = strLabel & CShort(dNatDth * 1000) & "mm." & vbCrLf
            End If
        Else
            If Math.Abs(dNatDth) > 22 Then
                tmpDesc = strLabel & "extra large" & vbCrLf
            Else
                tmpDesc = strLabel & CShort(dNatDth * 1000) & "mm." & vbCrLf
            End If
        End If

        ' The right side reuses the same label variable and depth variable, reset before its lines
        ' are built.
        strLabel = "Depth from natural surface to Right Invert Point = "
        dNatDth = RightNatDth
        tmpNatDthNeeded = 0

        If CulvertData.CulvertType = "RCP" Or CulvertData.CulvertType = "RCP_PRECAST" Then
            If CulvertData.BackfillType = 1 Then
                If CulvertData.BackfillSupport = 1 Then
                    tmpNatDthNeeded = CulvertData.RCPMinNatDth + CulvertData.HaunchDth - CulvertData.LegThick
                ElseIf CulvertData.BackfillSupport = 2 Then
                    tmpNatDthNeeded = 0.7 * CulvertData.ExtWd - CulvertData.LegThick
                End If
            ElseIf CulvertData.BackfillType = 2 Then
                tmpNatDthNeeded = CulvertData.ExtWd + CulvertData.RCPOverlayCov - CulvertData.LegThick
            End If
        ElseIf CulvertData.CulvertType = "RCBC" Or CulvertData.CulvertType = "RCBC_PRECAST" Then
            tmpNatDthNeeded = CulvertData.RCBCMinNatDth
            Trace.WriteLine("tmpNatDthNeeded=" & tmpNatDthNeeded)
        End If

        If CulvertData.CulvertType = "RCP" Or CulvertData.CulvertType = "RCP_PRECAST" Then
            If Math.Abs(dNatDth) > 22 Then
                tmpDesc = tmpDesc & strLabel & "extra large" & vbCrLf
            Else
                tmpDesc = tmpDesc & strLabel & CShort(dNatDth * 1000) & "mm." & vbCrLf
            End If
        Else
            If Math.Abs(dNatDth) > 22 Then
                tmpDesc = tmpDesc & strLabel & "extra large" & vbCrLf
            Else
                tmpDesc = tmpDesc & strLabel & CShort(dNatDth * 1000) & "mm." & vbCrLf
            End If
        End If

        strResult = tmpDesc
        Trace.WriteLine("getnatdthDesceded=" & strResult)
        Return strResult
    End Function

    ''' <summary>
    ''' Writes one model file as comma-separated lines in this order: filtered face points, the
    ''' flattened cross-section description, section lines, the four invert strings, the trimmed
    ''' design and subgrade lines, and filtered model values. The caller owns ModelFile and its
    ''' closing.
    ''' </summary>
    Public Sub Create_3D_Model_File(ByVal fname As String, ByVal ModelFile As System.IO.StreamWriter, ByVal MasterAlignment As String)
        Trace.WriteLine("Enter Create_3d_Model_file")
        Dim strText As String = MasterAlignment & " , " & Format(CulvertData.Chainage, "0.000")
        Dim j, i As Integer
        Dim strDesc As String
        Dim strLabels() As String

        ' model faces
        For i = 1 To NoOfModelFaces
            strText = ModelFace(CShort(i)).ModelLabel
            Trace.WriteLine("strtext=" & strText)
            ' And binds tighter than Or, so each label pattern is paired with its own component
            ' flag. NoofCulverts, IO_, Construct_, Embankment and the two Excav patterns are
            ' written whatever the flags. Matching is by substring, so a label containing "Base"
            ' anywhere passes when ModelBase_Slab is on.
            If strText.IndexOf("NoofCulverts") > -1 Or _
               strText.IndexOf("LeftRCP") > -1 And m_ModelCulvert Or _
               strText.IndexOf("Existing_Left_Invert") > -1 And m_ModelCulvert Or _
               strText.IndexOf("Existing_Left_Centre") > -1 And m_ModelCulvert Or _
               strText.IndexOf("RightRCP") > -1 And m_ModelCulvert Or _
               strText.IndexOf("Existing_Right_Invert") > -1 And m_ModelCulvert Or _
               strText.IndexOf("Existing_Right_Centre") > -1 And m_ModelCulvert Or _
               strText.IndexOf("PIPE") > -1 And m_ModelCulvert Or _
               strText.IndexOf("LeftBox") > -1 And m_ModelCulvert Or _
               strText.IndexOf("Existing_Left_InnerLeg") > -1 And m_ModelCulvert Or _
               strText.IndexOf("RightBox") > -1 And m_ModelCulvert Or _
               strText.IndexOf("Existing_Right_InnerLeg") > -1 And m_ModelCulvert Or _
               strText.IndexOf("SlabLink") > -1 And m_ModelCulvert Or _
               strText.IndexOf("BOX") > -1 And m_ModelCulvert Or _
               strText.IndexOf("Wing1_L") > -1 And m_ModelWingwall_1_Left Or _
               strText.IndexOf("Wing2_L") > -1 And m_ModelWingwall_2_Left Or _
               strText.IndexOf("Wing1_R") > -1 And m_ModelWingwall_1_Right Or _
               strText.IndexOf("Wing2_R") > -1 And m_ModelWingwall_2_Right Or _
               strText.IndexOf("Apron_L") > -1 And m_ModelApron_Left Or _
               strText.IndexOf("Apron_R") > -1 And m_ModelApron_Right Or _
               strText.IndexOf("CutoffWall_L") > -1 And m_ModelApron_Left Or _
               strText.IndexOf("CutoffWall_R") > -1 And m_ModelApron_Right Or _
               strText.IndexOf("Footing_L") > -1 And m_ModelFooting_Left Or _
               strText.IndexOf("Footing_R") > -1 And m_ModelFooting_Right Or _
               strText.IndexOf("Base") > -1 And m_ModelBase_Slab Or _
               strText.IndexOf("Gap_L") > -1 And m_ModelHeadwall_Left Or _
               strText.IndexOf("Hole_L") > -1 And m_ModelHeadwall_Left Or _
               strText.IndexOf("HoleBack_L") > -1 And m_ModelHeadwall_Left Or _
               strText.IndexOf("PipeGap_L") > -1 And m_ModelHeadwall_Left Or _
               strText.IndexOf("PipeGapBack_L") > -1 And m_ModelHeadwall_Left Or _
               strText.IndexOf("Head_L") > -1 And m_ModelHeadwall_Left Or _
               strText.IndexOf("Gap_R") > -1 And m_ModelHeadwall_Right Or _
               strText.IndexOf("Hole_R") > -1 And m_ModelHeadwall_Right Or _
               strText.IndexOf("HoleBack_R") > -1 And m_ModelHeadwall_Right Or _
               strText.IndexOf("PipeGap_R") > -1 And m_ModelHeadwall_Right Or _
               strText.IndexOf("PipeGapBack_R") > -1 And m_ModelHeadwall_Right Or _
               strText.IndexOf("Head_R") > -1 And m_ModelHeadwall_Right Or _
               strText.IndexOf("IO_L") > -1 Or _
               strText.IndexOf("IO_R") > -1 Or _
               strText.IndexOf("Construct_L") > -1 Or _
               strText.IndexOf("Construct_R") > -1 Or _
               strText.IndexOf("Embankment") > -1 Or _
               strText.IndexOf("ExcavEnd") > -1 Or _
               strText.IndexOf("ExcavCul") > -1 Then
                For j = 1 To ModelFace(CShort(i)).NoofModelPoints
                    ' Each face point becomes "X , Y , Z , label" with three decimals.
                    strText = Format(ModelFace(CShort(i))(CShort(j)).X, "0.000") & " , " & Format(ModelFace(CShort(i))(CShort(j)).Y, "0.000") & " , " & Format(ModelFace(CShort(i))(CShort(j)).Z, "0.000") & " , " & ModelFace(CShort(i)).ModelLabel
                    ModelFile.WriteLine(strText)
                Next j
            End If
        Next i

        ' cross section description
        strDesc = GetXSectionDesc().Trim().Replace(" ", "_")
        strText = strDesc.Replace(",", "$").Replace(vbCrLf, "\n")
        Trace.WriteLine("strtext for xsection desc=" & strText)
        strText = strText & " , Culvert_Left_XSectionDesc"
        ModelFile.WriteLine(strText)

        ' cross section lines
        For Each line As LineClass In CulvertXSection.Lines
            ' Section lines record the start X and Z, the end X and Z, and the line type, tagged
            ' Culvert_XSection.
            ModelFile.WriteLine(String.Format("{0:F3} , {1:F3} , {2:F3} , {3:F3} , {4} , Culvert_XSection", line.StartPoint.X, line.StartPoint.Z, line.EndPoint.X, line.EndPoint.Z, line.LineType))
        Next

        ' cross section strings
        ReDim strLabels(4)
        strLabels(0) = "Culvert_Left_InvertHeight"
        strLabels(1) = "Culvert_Left_InvertOffset"
        strLabels(2) = "Culvert_Right_InvertHeight"
        strLabels(3) = "Culvert_Right_InvertOffset"
        For j = 0 To CulvertXSection.Strings.Count - 1
            ' Each string record gives the insert X and Z, the horizontal and vertical positions,
            ' the text, and its positional label.
            strText = Format(CulvertXSection.Strings(j).InsertPoint.X, "0.000") & " , " & Format(CulvertXSection.Strings(j).InsertPoint.Z, "0.000") & " , " & Format(CulvertXSection.Strings(j).HorzPos, "#") & " , " & Format(CulvertXSection.Strings(j).VertPos, "#") & " , " & CulvertXSection.Strings(j).Text & " , " & strLabels(j)
            ModelFile.WriteLine(strText)
        Next j

        ' trimmed design section
        For Each line As LineClass In TrimmedDesignXSection.Lines
            strText = Format(line.StartPoint.X, "0.000") & " , " & Format(line.StartPoint.Z, "0.000") & " , " & Format(line.EndPoint.X, "0.000") & " , " & Format(line.EndPoint.Z, "0.000") & " , Design_XSection"
            ModelFile.WriteLine(strText)
        Next

        ' trimmed subgrade section
        Trace.WriteLine("trimmedsubgrade nolines=" & TrimmedSubgradeXSection.Lines.Count)
        For Each line As LineClass In TrimmedSubgradeXSection.Lines
            strText = Format(line.StartPoint.X, "0.000") & " , " & Format(line.StartPoint.Z, "0.000") & " , " & Format(line.EndPoint.X, "0.000") & " , " & Format(line.EndPoint.Z, "0.000") & " , Subgrade_XSection"
            Trace.WriteLine("line.StartPoint.z" & line.StartPoint.Z)
            ModelFile.WriteLine(strText)
        Next

        ' model values
        For i = 1 To NoOfModelValues
            strText = ModelValue(CShort(i)).Label
            Trace.WriteLine("strText for culvert part=" & strText)
            ' Model values are filtered the same way as faces. Culvert, Fill and the precast end
            ' labels pass regardless of flags, so the Culvert_Left_Name entries from
            ' CompileDrainageDescription are written whenever present.
            If strText.IndexOf("Headwall_Left") > -1 And m_ModelHeadwall_Left Or _
               strText.IndexOf("Headwall_Right") > -1 And m_ModelHeadwall_Right Or _
               strText.IndexOf("Wing1_Left") > -1 And m_ModelWingwall_1_Left Or _
               strText.IndexOf("Wing2_Left") > -1 And m_ModelWingwall_2_Left Or _
               strText.IndexOf("Wing1_Right") > -1 And m_ModelWingwall_1_Right Or _
               strText.IndexOf("Wing2_Right") > -1 And m_ModelWingwall_2_Right Or _
               strText.IndexOf("Base_Left") > -1 And m_ModelBase_Slab Or _
               strText.IndexOf("Base_Right") > -1 And m_ModelBase_Slab Or _
               strText.IndexOf("Culvert") > -1 Or _
               strText.IndexOf("Fill") > -1 Or _
               strText.IndexOf("PrecastEndsHWext") > -1 Or _
               strText.IndexOf("PrecastEndsAnchorBars") > -1 Or _
               strText.IndexOf("Foot_Left") > -1 And m_ModelFooting_Left Or _
               strText.IndexOf("Foot_Right") > -1 And m_ModelFooting_Right Or _
               strText.IndexOf("Apron_Left") > -1 And m_ModelApron_Left Or _
               strText.IndexOf("Apron_Right") > -1 And m_ModelApron_Right Or _
               strText.IndexOf("Cutoff_Left") > -1 And m_ModelApron_Left Or _
               strText.IndexOf("Cutoff_Right") > -1 And m_ModelApron_Right Then
                ' Each model value record is the value followed by its label.
                strText = ModelValue(CShort(i)).Value & " , " & ModelValue(CShort(i)).Label
                ModelFile.WriteLine(strText)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Returns two lines, left and right overlay cover, in millimetres. Only RCP culverts also show
    ''' the minimum needed, taken from StdSpecData.BackfillData. Covers beyond 22 m print as "extra
    ''' large", which keeps the ×1000 value within CShort's range.
    ''' </summary>
    Public Function GetOverlayCoverDesc(ByRef StdSpecData As StdSpecDataClass) As String
        Dim strDesc As String = ""
        Dim strLabel As String = "Left Overlay Cover = "
        Dim dCover As Double = LeftOverlayCover
        Dim dCoverNeeded As Double = 0

        If CulvertData.CulvertType = "RCP" Then
            dCoverNeeded = StdSpecData.BackfillData.RCPMinOverlayCov
        ElseIf CulvertData.CulvertType = "RCBC" Then
            dCoverNeeded = StdSpecData.BackfillData.RCBCMaxBackfillCov
        End If

        If CulvertData.CulvertType = "RCP" Then
            If Math.Abs(dCover) > 22 Then
                strDesc = strLabel & "extra large (Minimum needed = " & CShort(dCoverNeeded * 1000) & "mm)" & vbCrLf
            Else
                strDesc = strLabel & CShort(dCover * 1000) & "mm. (Minimum needed = " & CShort(dCoverNeeded * 1000) & "mm)" & vbCrLf
            End If
        Else
            If Math.Abs(dCover) > 22 Then
                strDesc = strLabel & "extra large" & vbCrLf
            Else
                strDesc = strLabel & CShort(dCover * 1000) & "mm." & vbCrLf
            End If
        End If

        strLabel = "Right Overlay Cover = "
        dCover = RightOverlayCover
        dCoverNeeded = 0

        If CulvertData.CulvertType = "RCP" Then
            dCoverNeeded = StdSpecData.BackfillData.RCPMinOverlayCov
        ElseIf CulvertData.CulvertType = "RCBC" Then
            dCoverNeeded = StdSpecData.BackfillData.RCBCMaxBackfillCov
        ElseIf CulvertData.CulvertType = "CSPl.P" Then
            dCoverNeeded = CulvertData.CSPIPOverlayCover
        End If

        If CulvertData.CulvertType = "RCP" Then
            If Math.Abs(dCover) > 22 Then
                strDesc = strDesc & strLabel & "extra large (Minimum needed = " & CShort(dCoverNeeded * 1000) & "mm)" & vbCrLf
            Else
                strDesc = strDesc & strLabel & CShort(dCover * 1000) & "mm. (Minimum needed = " & CShort(dCoverNeeded * 1000) & "mm)" & vbCrLf
            End If
        Else
            If Math.Abs(dCover) > 22 Then
                strDesc = strDesc & strLabel & "extra large " & vbCrLf
            Else
                strDesc = strDesc & strLabel & CShort(dCover * 1000) & "mm." & vbCrLf
            End If
        End If

        Return strDesc
    End Function

    ''' <summary>
    ''' Appends a new model value rather than updating an existing one. The label is
    ''' Component_Left_Label when side is "L", and any other side gives _Right_. Example:
    ''' ("Culvert", "L", "Name1", v) gives "Culvert_Left_Name1".
    ''' </summary>
    Private Sub Update_ModelValue_Text(ByRef CulvertComponent As String, ByRef side As String, ByRef ModelLabel As String, ByRef Value As String)
        AddModelValue()
        ModelValue(NoOfModelValues).Value = Value
        If side = "L" Then
            ModelValue(NoOfModelValues).Label = CulvertComponent & "_Left_" & ModelLabel
        Else
            ModelValue(NoOfModelValues).Label = CulvertComponent & "_Right_" & ModelLabel
        End If
    End Sub

    ''' <summary>
    ''' Copies identifying data and the compiled description into the schedule, then sets the apron
    ''' quantities that match ApronType. Each call also appends new Culvert_Left_Name model values
    ''' through CompileDrainageDescription.
    ''' </summary>
    Public Sub UpdateCulvertSchedule()
        CulvertSchedule.CulvertTag = CulvertData.CulvertTag
        CulvertSchedule.Chainage = CulvertData.Chainage
        CulvertSchedule.Description = CompileDrainageDescription(True)
        ' This must follow the Description line: CompileDrainageDescription is what sets
        ' m_nDescLines, and the split mode gives counts above 1.
        CulvertSchedule.nDescLines = m_nDescLines
        CulvertSchedule.SkewAngle = Geometry.RadiansToDegrees(CulvertData.SkewAngle)

        ' Wingwall types 1 to 4 carry over, and any other value is stored as 0.
        Select Case CulvertData.WingwallType
            Case 1
                CulvertSchedule.WingType = 1
            Case 2
                CulvertSchedule.WingType = 2
            Case 3
                CulvertSchedule.WingType = 3
            Case 4
                CulvertSchedule.WingType = 4
            Case Else
                CulvertSchedule.WingType = 0
        End Select

        CulvertSchedule.BaseFabric = CulvertData.BaseFabric

        ' Each apron type keeps the quantities that apply to it and zeroes the rest. Type 1 moves
        ' ApronArea into ApronRock, type 2 moves it into the mattress area with CulvertData's
        ' thickness, and type 3 keeps ApronConc and ApronReo while setting the fabric.
        Select Case CulvertData.ApronType
            Case 1
                CulvertSchedule.ApronConc = 0
                CulvertSchedule.ApronReo = 0
                CulvertSchedule.ApronFabric = ""
                CulvertSchedule.ApronUnReoConc = 0
                CulvertSchedule.ApronRock = CulvertSchedule.ApronArea
                CulvertSchedule.ApronMattArea = 0
                CulvertSchedule.ApronMattThick = 0
            Case 2
                CulvertSchedule.ApronConc = 0
                CulvertSchedule.ApronReo = 0
                CulvertSchedule.ApronFabric = ""
                CulvertSchedule.ApronUnReoConc = 0
                CulvertSchedule.ApronRock = 0
                CulvertSchedule.ApronMattArea = CulvertSchedule.ApronArea
                CulvertSchedule.ApronMattThick = CulvertData.ApronMattThick
            Case 3
                CulvertSchedule.ApronFabric = CulvertData.ApronFabric
                CulvertSchedule.ApronUnReoConc = 0
                CulvertSchedule.ApronRock = 0
                CulvertSchedule.ApronMattArea = 0
                CulvertSchedule.ApronMattThick = 0
            Case 4
                CulvertSchedule.ApronReo = 0
                CulvertSchedule.ApronFabric = ""
                ' Type 4 reclassifies the concrete as unreinforced. ApronConc must be read here,
                ' before the line below zeroes it.
                CulvertSchedule.ApronUnReoConc = CulvertSchedule.ApronConc
                CulvertSchedule.ApronRock = 0
                CulvertSchedule.ApronMattArea = 0
                CulvertSchedule.ApronMattThick = 0
                CulvertSchedule.ApronConc = 0
            Case Else
                CulvertSchedule.ApronConc = 0
                CulvertSchedule.ApronReo = 0
                CulvertSchedule.ApronFabric = ""
                CulvertSchedule.ApronUnReoConc = 0
                CulvertSchedule.ApronRock = 0
                CulvertSchedule.ApronMattArea = 0
                CulvertSchedule.ApronMattThick = 0
        End Select

        CulvertSchedule.Remarks = CulvertData.Remarks
    End Sub

    ''' <summary>
    ''' Default indexed property with no bounds check. Valid indices are 1..NoOfModelFaces; index 0
    ''' returns the Nothing slot.
    ''' </summary>
    Default Public Property ModelFace(ByVal i As Int16) As ModelFaceClass
        Get
            Return m_ModelFace(i)
        End Get
        Set(ByVal Value As ModelFaceClass)
            m_ModelFace(i) = Value
        End Set
    End Property
    ''' <summary>
    ''' The callers' name for ModelFace.
    ''' </summary>
    Public ReadOnly Property Item(ByVal i As Int16) As ModelFaceClass
        Get
            Return ModelFace(i)
        End Get
    End Property

    Public ReadOnly Property NoOfModelFaces() As Int16
        Get
            ' Slot 0 is unused, so UBound is the count: after InitModelFaces and two AddModelFace
            ' calls it returns 2.
            Return UBound(m_ModelFace, 1)
        End Get
    End Property

    Public Property ModelSelected() As Boolean
        Get
            Return m_ModelSelected
        End Get
        Set(ByVal Value As Boolean)
            m_ModelSelected = Value
        End Set
    End Property

    Public Property ModelApron_Left() As Boolean
        Get
            Return m_ModelApron_Left
        End Get
        Set(ByVal Value As Boolean)
            m_ModelApron_Left = Value
        End Set
    End Property

    Public Property ModelApron_Right() As Boolean
        Get
            Return m_ModelApron_Right
        End Get
        Set(ByVal Value As Boolean)
            m_ModelApron_Right = Value
        End Set
    End Property

    Public Property ModelWingwall_1_Left() As Boolean
        Get
            Return m_ModelWingwall_1_Left
        End Get
        Set(ByVal Value As Boolean)
            m_ModelWingwall_1_Left = Value
        End Set
    End Property

    Public Property ModelWingwall_2_Left() As Boolean
        Get
            Return m_ModelWingwall_2_Left
        End Get
        Set(ByVal Value As Boolean)
            m_ModelWingwall_2_Left = Value
        End Set
    End Property

    Public Property ModelWingwall_1_Right() As Boolean
        Get
            Return m_ModelWingwall_1_Right
        End Get
        Set(ByVal Value As Boolean)
            m_ModelWingwall_1_Right = Value
        End Set
    End Property

    Public Property ModelWingwall_2_Right() As Boolean
        Get
            Return m_ModelWingwall_2_Right
        End Get
        Set(ByVal Value As Boolean)
            m_ModelWingwall_2_Right = Value
        End Set
    End Property

    Public Property ModelCulvert() As Boolean
        Get
            Return m_ModelCulvert
        End Get
        Set(ByVal Value As Boolean)
            m_ModelCulvert = Value
        End Set
    End Property

    Public Property ModelHeadwall_Left() As Boolean
        Get
            Return m_ModelHeadwall_Left
        End Get
        Set(ByVal Value As Boolean)
            m_ModelHeadwall_Left = Value
        End Set
    End Property

    Public Property ModelHeadwall_Right() As Boolean
        Get
            Return m_ModelHeadwall_Right
        End Get
        Set(ByVal Value As Boolean)
            m_ModelHeadwall_Right = Value
        End Set
    End Property

    Public Property ModelFooting_Left() As Boolean
        Get
            Return m_ModelFooting_Left
        End Get
        Set(ByVal Value As Boolean)
            m_ModelFooting_Left = Value
        End Set
    End Property

    Public Property ModelFooting_Right() As Boolean
        Get
            Return m_ModelFooting_Right
        End Get
        Set(ByVal Value As Boolean)
            m_ModelFooting_Right = Value
        End Set
    End Property

    Public Property ModelBase_Slab() As Boolean
        Get
            Return m_ModelBase_Slab
        End Get
        Set(ByVal Value As Boolean)
            m_ModelBase_Slab = Value
        End Set
    End Property

    ''' <summary>
    ''' As with faces, there is no bounds check, and index 0 is the Nothing slot.
    ''' </summary>
    Public Property ModelValue(ByVal i As Int16) As ModelValueClass
        Get
            Return m_ModelValue(i)
        End Get
        Set(ByVal Value As ModelValueClass)
            m_ModelValue(i) = Value
        End Set
    End Property

    Public ReadOnly Property NoOfModelValues() As Int16
        Get
            Return UBound(m_ModelValue, 1)
        End Get
    End Property

    Public Property LeftHeadHole(ByVal i As Int16) As ModelFaceClass
        Get
            Return m_LeftHeadHole(i)
        End Get
        Set(ByVal Value As ModelFaceClass)
            m_LeftHeadHole(i) = Value
        End Set
    End Property

    Public ReadOnly Property NoOfLeftHeadHoles() As Int16
        Get
            Return UBound(m_LeftHeadHole, 1)
        End Get
    End Property

    Public Property RightHeadHole(ByVal i As Int16) As ModelFaceClass
        Get
            Return m_RightHeadHole(i)
        End Get
        Set(ByVal Value As ModelFaceClass)
            m_RightHeadHole(i) = Value
        End Set
    End Property

    Public ReadOnly Property NoOfRightHeadHoles() As Int16
        Get
            Return UBound(m_RightHeadHole, 1)
        End Get
    End Property

    ''' <summary>
    ''' These point getters are read-only and return the live objects, so coordinates are changed in
    ''' place. CopyDataTo fills a target's points the same way.
    ''' </summary>
    Public ReadOnly Property LeftInvertPoint() As CulvertLibrary.PointClass
        Get
            Return m_LeftInvertPoint
        End Get
    End Property

    Public ReadOnly Property RightInvertPoint() As CulvertLibrary.PointClass
        Get
            Return m_RightInvertPoint
        End Get
    End Property

    Public ReadOnly Property LeftInvertUnderHeadWall() As CulvertLibrary.PointClass
        Get
            Return m_LeftInvertUnderHeadwall
        End Get
    End Property

    Public ReadOnly Property RightInvertUnderHeadWall() As CulvertLibrary.PointClass
        Get
            Return m_RightInvertUnderHeadwall
        End Get
    End Property

    Public ReadOnly Property LeftHeadwall() As CulvertLibrary.PointClass
        Get
            Return m_LeftHeadwall
        End Get
    End Property

    Public ReadOnly Property RightHeadwall() As CulvertLibrary.PointClass
        Get
            Return m_RightHeadwall
        End Get
    End Property

    Public Property LeftHeadwallXDisplacement() As Double
        Get
            Return m_LeftHeadwallXDisplacement
        End Get
        Set(ByVal Value As Double)
            m_LeftHeadwallXDisplacement = Value
        End Set
    End Property

    Public Property RightHeadwallXDisplacement() As Double
        Get
            Return m_RightHeadwallXDisplacement
        End Get
        Set(ByVal Value As Double)
            m_RightHeadwallXDisplacement = Value
        End Set
    End Property

    Public Property LeftHeadwallZDisplacement() As Double
        Get
            Return m_LeftHeadwallZDisplacement
        End Get
        Set(ByVal Value As Double)
            m_LeftHeadwallZDisplacement = Value
        End Set
    End Property

    Public Property RightHeadwallZDisplacement() As Double
        Get
            Return m_RightHeadwallZDisplacement
        End Get
        Set(ByVal Value As Double)
            m_RightHeadwallZDisplacement = Value
        End Set
    End Property

    Public Property LeftNatDth() As Double
        Get
            Return m_LeftNatDth
        End Get
        Set(ByVal Value As Double)
            m_LeftNatDth = Value
        End Set
    End Property

    Public Property RightNatDth() As Double
        Get
            Return m_RightNatDth
        End Get
        Set(ByVal Value As Double)
            m_RightNatDth = Value
        End Set
    End Property

    Public Property LeftOverlayCover() As Double
        Get
            Return m_dLeftOverlayCover
        End Get
        Set(ByVal Value As Double)
            m_dLeftOverlayCover = Value
        End Set
    End Property

    Public Property RightOverlayCover() As Double
        Get
            Return m_dRightOverlayCover
        End Get
        Set(ByVal Value As Double)
            m_dRightOverlayCover = Value
        End Set
    End Property

    Public Property VPlaneAngle() As Double
        Get
            Return m_VPlaneAngle
        End Get
        Set(ByVal Value As Double)
            m_VPlaneAngle = Value
        End Set
    End Property

    Public Property XZ_or_YZ() As Boolean
        Get
            Return m_XZ_or_YZ
        End Get
        Set(ByVal Value As Boolean)
            m_XZ_or_YZ = Value
        End Set
    End Property

    Public Property SD1174() As Boolean
        Get
            Return m_SD1174
        End Get
        Set(ByVal Value As Boolean)
            m_SD1174 = Value
        End Set
    End Property

    Public Property SD1303() As Boolean
        Get
            Return m_SD1303
        End Get
        Set(ByVal Value As Boolean)
            m_SD1303 = Value
        End Set
    End Property

    Public Property SD1304() As Boolean
        Get
            Return m_SD1304
        End Get
        Set(ByVal Value As Boolean)
            m_SD1304 = Value
        End Set
    End Property

    Public Property SD1305() As Boolean
        Get
            Return m_SD1305
        End Get
        Set(ByVal Value As Boolean)
            m_SD1305 = Value
        End Set
    End Property

    Public Property SD1316() As Boolean
        Get
            Return m_SD1316
        End Get
        Set(ByVal Value As Boolean)
            m_SD1316 = Value
        End Set
    End Property

    Public Property SD1317() As Boolean
        Get
            Return m_SD1317
        End Get
        Set(ByVal Value As Boolean)
            m_SD1317 = Value
        End Set
    End Property

    Public Property SD1318() As Boolean
        Get
            Return m_SD1318
        End Get
        Set(ByVal Value As Boolean)
            m_SD1318 = Value
        End Set
    End Property

    Public Property SD1319() As Boolean
        Get
            Return m_SD1319
        End Get
        Set(ByVal Value As Boolean)
            m_SD1319 = Value
        End Set
    End Property

    Public Property SD1320() As Boolean
        Get
            Return m_SD1320
        End Get
        Set(ByVal Value As Boolean)
            m_SD1320 = Value
        End Set
    End Property

    Public Property SD1359() As Boolean
        Get
            Return m_SD1359
        End Get
        Set(ByVal Value As Boolean)
            m_SD1359 = Value
        End Set
    End Property

    Public Property SD1243_1() As Boolean
        Get
            Return m_SD1243_1
        End Get
        Set(ByVal Value As Boolean)
            m_SD1243_1 = Value
        End Set
    End Property

    Public Property SD1243_2() As Boolean
        Get
            Return m_SD1243_2
        End Get
        Set(ByVal Value As Boolean)
            m_SD1243_2 = Value
        End Set
    End Property

    Public Property CulvertHydraulics(ByVal i As Int16) As CulvertDataClass
        Get
            Dim hydraulics As CulvertDataClass = Nothing
            ' An index outside 1..count returns Nothing instead of throwing. CopyDataTo reads each
            ' new element through this getter.
            If i > 0 And i <= NoOfCulvertHydraulics Then hydraulics = m_CulvertHydraulics(i)
            Return hydraulics
        End Get
        Set(ByVal Value As CulvertDataClass)
            ' The setter has no range check, so the index must already exist from
            ' AddCulvertHydraulics.
            m_CulvertHydraulics(i) = Value
        End Set
    End Property

    Public ReadOnly Property NoOfCulvertHydraulics() As Int16
        Get
            Return UBound(m_CulvertHydraulics, 1)
        End Get
    End Property

    Public Property Trial_Current() As Int16
        Get
            Return m_Trial_Current
        End Get
        Set(ByVal Value As Int16)
            m_Trial_Current = Value
        End Set
    End Property
End Class

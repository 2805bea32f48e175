' Holds a labelled list of PointClass objects together with an outer and an inner radius. The list
' is an array whose slot 0 stays Nothing, so UBound is the point count and points run from 1. New
' points are appended empty by AddModelPoint and then filled by the source point's CopyDataTo,
' which is how both CopyDataTo and xAddModelFace build their results.
Imports CulvertLibrary
Public Class ModelFaceClass
    Public Sub New()
        Call Me.Initialize
    End Sub
    Public Sub Initialize
        ReDim m_ModelPoint(0)
        m_ModelPoint(0) = Nothing
        m_ModelLabel = ""
        m_ModelOuterRadius = 0
        m_ModelInnerRadius = 0
    End Sub
    ''' <summary>
    ''' Resets destObj first so the source's points become its points 1 onward instead of being
    ''' appended after old ones.
    ''' </summary>
    Public Sub CopyDataTo(ByRef destObj As ModelFaceClass)
        Call destObj.Initialize()
        For i As Int16 = 1 To NoofModelPoints
            destObj.AddModelPoint()
            Me.ModelPoint(i).CopyDataTo( destObj.ModelPoint(i))
        Next i
        destObj.ModelLabel = Me.ModelLabel
        destObj.ModelOuterRadius = Me.ModelOuterRadius 
        destObj.ModelInnerRadius = Me.ModelInnerRadius 
    End Sub
    Private m_ModelPoint() As PointClass
    Public Sub AddModelPoint()
        ' After the ReDim, NoofModelPoints already counts the new slot, so the new PointClass goes
        ' there; without it the slot would hold Nothing.
        ReDim Preserve m_ModelPoint(NoofModelPoints + 1)
        m_ModelPoint(NoofModelPoints) = New PointClass 
    End Sub
    ''' <summary>
    ''' Appends l's points after this face's own: with 3 points here and 2 in l, the result has 5,
    ''' with l's points 1 and 2 landing at 4 and 5.
    ''' </summary>
    Public Sub xAddModelFace(ByRef l As ModelFaceClass)
        For i As Int16 = 1 To l.NoofModelPoints
            AddModelPoint()
            l.ModelPoint(i).CopyDataTo(Me.ModelPoint(NoofModelPoints) )
        Next i
    End Sub
    Public ReadOnly Property NoofModelPoints() As Int16
        Get
            Return UBound(m_ModelPoint)
        End Get
    End Property
    ''' <summary>
    ''' Indices outside 1 to NoofModelPoints return Nothing, so callers must check before using the
    ''' result.
    ''' </summary>
    Default ReadOnly Property ModelPoint(ByVal i As Int16) As PointClass
        Get
            If i > 0 And i <= NoofModelPoints Then
                Return m_ModelPoint(i)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' The callers' name for ModelPoint.
    ''' </summary>
    Public ReadOnly Property Item(ByVal i As Int16) As PointClass
        Get
            Return ModelPoint(i)
        End Get
    End Property
    ''' <summary>
    ''' The callers' name for ModelPoint.
    ''' </summary>
    Public ReadOnly Property Point(ByVal i As Int16) As PointClass
        Get
            Return ModelPoint(i)
        End Get
    End Property
    ''' <summary>
    ''' The callers' name for ModelPoint.
    ''' </summary>
    Public ReadOnly Property Model(ByVal i As Int16) As PointClass
        Get
            Return ModelPoint(i)
        End Get
    End Property
    Private m_ModelLabel As String
    Public Property ModelLabel() As String
        Get
            Return (m_ModelLabel)
        End Get
        Set(ByVal Value As String)
            m_ModelLabel = Value
        End Set
    End Property
    Private m_ModelOuterRadius As Double
    Public Property ModelOuterRadius() As Double
        Get
            Return (m_ModelOuterRadius)
        End Get
        Set(ByVal Value As Double)
            m_ModelOuterRadius = Value
        End Set
    End Property
    Private m_ModelInnerRadius As Double
    Public Property ModelInnerRadius() As Double
        Get
            Return (m_ModelInnerRadius)
        End Get
        Set(ByVal Value As Double)
            m_ModelInnerRadius = Value
        End Set
    End Property
End Class

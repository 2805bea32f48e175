''' <summary>
''' One labelled value of the 3D model, written to the model file as "Value , Label".
''' </summary>
Public Class ModelValueClass
    Public Property Label As String = ""
    Public Property Value As String = ""

    Public Sub CopyDataTo(ByRef destObj As ModelValueClass)
        destObj.Label = Label
        destObj.Value = Value
    End Sub
End Class

''' <summary>
''' Starts the main window as the program does, with the shipped standard specification, and
''' gives the test data's paths. Tests run one at a time (the window is the default instance).
''' </summary>
Module TestSupport
    Public ReadOnly Property TestDir As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory
        End Get
    End Property

    Public Function DataFile(ByVal name As String) As String
        Return Path.Combine(TestDir, "data", name)
    End Function

    ''' <summary>
    ''' A copy of a data file in a new temporary folder, so a test may change or save beside it.
    ''' </summary>
    Public Function CopyOfDataFile(ByVal name As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "culvert-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim target As String = Path.Combine(folder, name)
        File.Copy(DataFile(name), target)
        Return target
    End Function

    Public Function StartMainForm() As CulvertMainForm
        SaveSetting("Culvert", DEF_General, GENERAL_StdSpecFile, Path.Combine(TestDir, "StdSpec.txt"))
        SaveSetting("Culvert", DEF_General, GENERAL_NonStdSpecFile, "")
        Dim form As New CulvertMainForm
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' Closes the next message box shown on this thread with the given answer, as a user would.
    ''' </summary>
    Public Sub AnswerNextMessageBox(ByVal answer As DialogResult)
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each open As Form In Application.OpenForms
                                       For Each button As Button In open.Controls.OfType(Of Button)()
                                           If open.Modal AndAlso button.Text.Replace("&", "") = answer.ToString() Then
                                               timer.Stop()
                                               button.PerformClick()
                                               Exit Sub
                                           End If
                                       Next
                                   Next
                               End Sub
        timer.Start()
    End Sub
End Module

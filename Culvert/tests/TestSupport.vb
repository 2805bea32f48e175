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
    ''' Runs the action on the next modal window shown on this thread, as a user would answer it.
    ''' Disposing the timer given back stops the waiting.
    ''' </summary>
    Public Function WhenDialogShows(ByVal action As Action(Of Form)) As Timer
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each open As Form In Application.OpenForms
                                       If open.Modal Then
                                           timer.Stop()
                                           action(open)
                                           Exit Sub
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Return timer
    End Function

    ''' <summary>
    ''' Clicks the button of the next message box that gives this answer.
    ''' </summary>
    Public Function AnswerNextMessageBox(ByVal answer As DialogResult) As Timer
        Return WhenDialogShows(Sub(box) box.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = answer.ToString()).PerformClick())
    End Function

    ''' <summary>
    ''' Runs the action under the named culture, then gives the thread its own culture back.
    ''' </summary>
    Public Sub InCulture(ByVal name As String, ByVal action As Action)
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(name)
        Try
            action()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Module

''' <summary>
''' Starts the main window as the program does, pumps its messages, and answers dialogs that
''' open while a test waits on a modal call.
''' </summary>
Friend Module TestHost

    Friend ReadOnly Property SettingsFolder As String
        Get
            Return Utils.GetPath(Utils.PathType.Settings)
        End Get
    End Property

    Friend ReadOnly Property Settings As Global.PromptFusion.My.MySettings
        Get
            Return Global.PromptFusion.My.Settings
        End Get
    End Property

    ''' <summary>
    ''' FormMain made as SingleInstanceController.OnCreateMainForm makes it, and shown so that
    ''' its Load runs.
    ''' </summary>
    Friend Function StartMainForm() As FormMain
        For Each openForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            openForm.Dispose()
        Next
        Dim form As New FormMain()
        form.Show()
        Pump()
        Return form
    End Function

    Friend Sub Pump(Optional milliseconds As Integer = 200)
        Dim until As Date = Date.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Date.Now < until
    End Sub

    ''' <summary>
    ''' Runs answer on the first open form of type T once it shows, while the test thread is
    ''' held in a modal call.
    ''' </summary>
    Friend Sub WhenShown(Of T As Form)(answer As Action(Of T))
        Dim poll As New Timer() With {.Interval = 50}
        AddHandler poll.Tick, Sub()
                                  Dim shown As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                  If shown Is Nothing Then Return
                                  poll.Dispose()
                                  answer(shown)
                              End Sub
        poll.Start()
    End Sub

    ''' <summary>
    ''' Closes every CustomMessageBox as soon as it shows, so no test waits for its timer.
    ''' </summary>
    Friend Sub DismissMessages(Optional count As Integer = 1)
        For i As Integer = 1 To count
            WhenShown(Of CustomMessageBox)(Sub(box) box.Close())
        Next
    End Sub

    Friend Function MakeProjectFolder() As String
        Dim root As String = Path.Combine(Path.GetTempPath(), "pf-project-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(root, "src", "deep"))
        File.WriteAllText(Path.Combine(root, "readme.md"), "Readme text")
        File.WriteAllText(Path.Combine(root, "src", "main.vb"), "Module Main" & vbLf & "End Module")
        File.WriteAllText(Path.Combine(root, "src", "deep", "helper.vb"), "Class Helper" & vbLf & "End Class")
        Return root
    End Function

    ''' <summary>
    ''' Answers the next Mono common dialog of type T (folder, open or save dialog) with OK once it
    ''' shows: answer sets its result (SelectedPath, FileName) on the dialog object. A file dialog
    ''' counts a plain close as Cancel, so its name goes through its own name box and Open/Save button.
    ''' </summary>
    Friend Sub WhenDialogShown(Of T As CommonDialog)(answer As Action(Of T))
        Dim poll As New Timer() With {.Interval = 50}
        AddHandler poll.Tick, Sub()
                                  For Each shown As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
                                      Dim owner = shown.GetType().GetField("owner", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)?.GetValue(shown)
                                      If TypeOf owner Is T Then
                                          poll.Dispose()
                                          answer(DirectCast(owner, T))
                                          Dim fileDialog As FileDialog = TryCast(owner, FileDialog)
                                          If fileDialog Is Nothing Then
                                              shown.DialogResult = DialogResult.OK
                                          Else
                                              Dim field = Function(name As String) GetType(FileDialog).GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(fileDialog)
                                              DirectCast(field("fileNameComboBox"), ComboBox).Text = fileDialog.FileName
                                              DirectCast(field("openSaveButton"), Button).PerformClick()
                                          End If
                                          Return
                                      End If
                                  Next
                              End Sub
        poll.Start()
    End Sub
End Module

''' <summary>
''' The program folder is the runner's folder (the entry assembly's), shared by every test: each
''' test clears the files the jobs write before it starts.
''' </summary>
Module TestFolder
    Public ReadOnly Dir As String = Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly().Location)

    Public Function FilePath(ByVal name As String) As String
        Return Path.Combine(Dir, name)
    End Function

    Public Sub Fresh(ByVal ParamArray ini As String())
        For Each name In New String() {"brilavio.ini", "brilavio.log", "brilavio_bak.log", "BrilaVio.CSV", "BrilaVio.csv",
                                       "Tle.txt", "BrilaVio.tle", "BrilaVio.mc1", "zenteto_solid.elm", "tle-new.txt",
                                       "amateur.txt", "ZENTETO.ELM", "zenteto_new.elm"}
            File.Delete(FilePath(name))
        Next
        If ini.Length > 0 Then File.WriteAllLines(FilePath("brilavio.ini"), ini)
    End Sub

    ''' <summary>Opens the main form as the program does and lets its Load run.</summary>
    Public Function StartForm1() As brilavio.Form1
        Dim form As New brilavio.Form1()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Pumps messages until the condition holds or the seconds run out.</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20) As Boolean
        Dim limit = DateTime.Now.AddSeconds(seconds)
        While Not condition() AndAlso DateTime.Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return condition()
    End Function

    ''' <summary>
    ''' Runs the action on the first open form that matches, once it shows, from a timer that also
    ''' ticks inside a modal loop (ShowDialog, MsgBox).
    ''' </summary>
    Public Function WhenShown(ByVal match As Func(Of Form, Boolean), ByVal action As Action(Of Form)) As Timer
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim found = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso match(f))
                                   If found Is Nothing Then Return
                                   timer.Dispose()
                                   action(found)
                               End Sub
        timer.Start()
        Return timer
    End Function

    ''' <summary>Fills TextBox1, TextBox2 ... of the settings screen T and presses its 登録.</summary>
    Public Sub WhenShownSave(Of T As Form)(ByVal ParamArray values As String())
        WhenShown(Function(f) TypeOf f Is T, Sub(f)
                                                 For i = 0 To values.Length - 1
                                                     f.Controls("TextBox" & (i + 1)).Text = values(i)
                                                 Next
                                                 DirectCast(f.Controls("Button1"), Button).PerformClick()
                                             End Sub)
    End Sub

    ''' <summary>Answers the next message box (MsgBox) with the given result.</summary>
    Public Function AnswerMessageBox(ByVal answer As DialogResult, Optional ByVal shown As Action = Nothing) As Timer
        Return WhenShown(Function(f) f.GetType().Name = "MessageBoxForm", Sub(f)
                                                                               If shown IsNot Nothing Then shown()
                                                                               f.DialogResult = answer
                                                                           End Sub)
    End Function

    Public Function ReadLog() As String
        Return File.ReadAllText(FilePath("brilavio.log"))
    End Function
End Module

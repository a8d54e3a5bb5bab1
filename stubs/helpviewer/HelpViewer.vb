' Stand-in for a help viewer: Mono's Help.ShowHelp starts the program named by MONO_HELP_VIEWER
' with the help file's quoted path, and this one shows that file's text in a window.
Module HelpViewer
    Sub Main(ByVal args As String())
        Dim helpFile As String = args(0).Trim(""""c).Replace("\"c, "/"c)
        Dim form As New Form With {.Text = helpFile, .Width = 640, .Height = 480}
        form.Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill,
                                            .ScrollBars = ScrollBars.Both, .Lines = IO.File.ReadAllLines(helpFile)})
        Application.Run(form)
    End Sub
End Module

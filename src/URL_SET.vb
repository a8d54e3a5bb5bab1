''' <summary>
''' Shows the shared URL1 and URL2 values for editing when the form loads. The button saves both
''' into the KIDOU_URL section of the INI file beside the executable, updates the shared variables,
''' logs each value and closes the form.
''' </summary>
Public Class URL_SET
   'ＵＲＬ情報のセットアップ処理
   Private Sub URL_SET_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

      logmake_sp("URL情報セットアップ開始")

      TextBox1.Text = URL1
      TextBox2.Text = URL2

   End Sub
   Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

      SetINIValue(TextBox1.Text, "URL1", "KIDOU_URL", My.Application.Info.DirectoryPath & "\" & INI_file)

      URL1 = TextBox1.Text
      logmake_sp("URL1 =" & URL1)

      SetINIValue(TextBox2.Text, "URL2", "KIDOU_URL", My.Application.Info.DirectoryPath & "\" & INI_file)

      URL2 = TextBox2.Text
      logmake_sp("URL2 =" & URL2)

      Me.Close()


   End Sub
End Class

''' <summary>
''' Edits the Space-Track login. Load shows the shared ID and password, and Button1 saves each as ID
''' or PASSWORD in the SPACE_TRACK section of INI_file, updates the shared value, logs it with the
''' password masked and closes.
''' </summary>
Public Class SP_TRK_ID
   'ＳＰＡＣＥ＿ＴＲＡＣＫのＩＤ情報のセットアップ処理
   Private Sub SP_TRK_ID_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

      logmake_sp("SPACE_TRACKのID情報セットアップ開始")

      TextBox1.Text = SPACE_TRACK_ID
      TextBox2.Text = SPACE_TRACK_PASSWORD

   End Sub
   Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

      SetINIValue(TextBox1.Text, "ID", "SPACE_TRACK", My.Application.Info.DirectoryPath & "\" & INI_file)

      SPACE_TRACK_ID = TextBox1.Text
      logmake_sp("SPACE_TRACK_ID =" & SPACE_TRACK_ID)

      SetINIValue(TextBox2.Text, "PASSWORD", "SPACE_TRACK", My.Application.Info.DirectoryPath & "\" & INI_file)

      SPACE_TRACK_PASSWORD = TextBox2.Text
      logmake_sp("SPACE_TRACK_PASSWORD =" & "********")

      Me.Close()

   End Sub
End Class

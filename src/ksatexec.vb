''' <summary>
''' Edits the ZENTETO folder: load shows ZENTETO_DIR, and Button1 saves the box as DIR in the
''' ZENTETO section of INI_file, updates ZENTETO_DIR, logs it and closes.
''' </summary>
Public Class ksatexec
   'ＫＳＡＴＥＸＥのフォルダ情報のセットアップ処理
   Private Sub ksatexec_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

      logmake_sp("ZENTETOフォルダ情報セットアップ開始")

      TextBox1.Text = ZENTETO_DIR

   End Sub
   Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

      SetINIValue(TextBox1.Text, "DIR", "ZENTETO", My.Application.Info.DirectoryPath & "\" & INI_file)

      ZENTETO_DIR = TextBox1.Text
      logmake_sp("ZENTETO_DIR =" & ZENTETO_DIR)

      Me.Close()

   End Sub
End Class

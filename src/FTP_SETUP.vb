''' <summary>
''' Lets the user view and change the FTP settings. On load the six text boxes take the current
''' shared values. Button1 then handles one field at a time: it writes each box under its key in the
''' FTP section of INI_file in the application's folder, copies it into the matching shared variable
''' and logs it, showing the password only as asterisks, and then closes the form. Leaving the form
''' any other way writes nothing, so the file and the shared values stay as loaded.
''' </summary>
Public Class FTP_SETUP
   'ＦＴＰサーバ情報のセットアップ処理
   Private Sub FTP_SETUP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

      logmake_sp("FTPサーバ情報セットアップ開始")

      TextBox1.Text = FTP_SERVER
      TextBox2.Text = FTP_USERID
      TextBox3.Text = FTP_PASSWORD
      TextBox4.Text = FTP_SEND_FILE
      TextBox5.Text = SVER_SEND_FILE
      TextBox6.Text = FTP_AUTO_SEND

   End Sub
   Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

      SetINIValue(TextBox1.Text, "SERVER", "FTP", My.Application.Info.DirectoryPath & "\" & INI_file)
      FTP_SERVER = TextBox1.Text
      logmake_sp("FTP_SERVER =" & FTP_SERVER)

      SetINIValue(TextBox2.Text, "USERID", "FTP", My.Application.Info.DirectoryPath & "\" & INI_file)
      FTP_USERID = TextBox2.Text
      logmake_sp("FTP_USERID =" & FTP_USERID)

      SetINIValue(TextBox3.Text, "PASSWORD", "FTP", My.Application.Info.DirectoryPath & "\" & INI_file)
      FTP_PASSWORD = TextBox3.Text
      logmake_sp("FTP_PASSWORD =" & "********")

      SetINIValue(TextBox4.Text, "SEND_FILE", "FTP", My.Application.Info.DirectoryPath & "\" & INI_file)
      FTP_SEND_FILE = TextBox4.Text
      logmake_sp("FTP_SEND_FILE =" & FTP_SEND_FILE)

      SetINIValue(TextBox5.Text, "SVER_SEND_FILE", "FTP", My.Application.Info.DirectoryPath & "\" & INI_file)
      SVER_SEND_FILE = TextBox5.Text
      logmake_sp("SVER_SEND_FILE =" & SVER_SEND_FILE)

      SetINIValue(TextBox6.Text, "AUTO_SEND", "FTP", My.Application.Info.DirectoryPath & "\" & INI_file)
      FTP_AUTO_SEND = TextBox6.Text
      logmake_sp("FTP_AUTO_SEND =" & FTP_AUTO_SEND)

      Me.Close()

   End Sub
End Class

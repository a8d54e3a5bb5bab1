''' <summary>
''' Holds the program's shared settings and helpers: constants naming the INI and log files, public
''' variables that other code fills and reads, wrappers around the Windows INI read and write calls,
''' and a logger. The logger rotates the log by size before each write, so callers pass only the
''' message text. All file paths are built from the application's folder.
''' </summary>
Module Module1

   '定数定義
   Public Const INI_file As String = "brilavio.ini"
   Public Const log_file As String = "brilavio.log"
   Public Const log_bak_file As String = "brilavio_bak.log"

   '変数定義
   Public SYSTEM_MODE As String = "0"
   Public EXEC_TIME As String
   Public EXEC_EXECDATE1 As String

   Public DOWNLOAD_YYMMDD As String    '軌道要素取得日付
   Public UP_DATE_YYMMDD As String     '軌道要素投入日付
   Public ZENTETO_DIR As String           '軌道要素置き場
   Public OUTPUT_PATH As String        '軌道要素に列名称を付け加えたものを出力するフォルダ
   Public OUTPUT_FILE As String        '軌道要素データファイル名

   Public SPACE_TRACK_ID As String       'SPACE_TRACKログインID
   Public SPACE_TRACK_PASSWORD As String       'SPACE_TRACKログインパスワード
   Public SPACE_TRACK_URL As String       'SPACE_TRACKのアドレス
   Public URL1 As String       'ＵＲＬ１
   Public URL2 As String       'ＵＲＬ２

   Public FTP_SERVER As String       'FTPサーバー
   Public FTP_SERVER_PORT As String       'FTPサーバーポート
   Public FTP_USERID As String       'FTP ユーザー
   Public FTP_PASSWORD As String       'FTP パスワード
   Public FTP_SERVER_PORT_SET As String       'FTPサーバーコマンド、ポート設定
   Public FTP_SEND_FILE As String       'FTP送信ファイル名
   Public FTP_AUTO_SEND As String       'FTP自動送信モード
   Public SVER_SEND_FILE As String       'サーバーの送信ファイル名
   Public FTP_RECV_FILE As String       'FTP受信ファイル名
   Public FTP_AUTO_RECV As String       'FTP自動受信モード
   Public SVER_RECV_FILE As String       'サーバーの受信ファイル名

   'INI情報の読み込み　すでにValue（KEY、Sectionなど）にセットされている値を使用してININameファイルから値を読み込む
   Private Declare Function GetPrivateProfileString Lib "KERNEL32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
   ''' <summary>
   ''' Reads one key into a 255-character buffer through the ANSI Windows call. A missing key yields
   ''' the text ERROR, and the result is cut at the first null character the call writes after the
   ''' value.
   ''' </summary>
   Function GetINIValue(ByRef KEY As String, ByRef Section As String, ByRef ININame As String) As String

      Dim Value As New Compatibility.VB6.FixedLengthString(255)

      GetPrivateProfileString(Section, KEY, "ERROR", Value.Value, 255, ININame)
      GetINIValue = Left$(Value.Value, InStr(1, Value.Value, vbNullChar) - 1)

   End Function


   'INI情報の書き込み　すでにValue（KEY、Sectionなど）にセットされている値を使用してININameファイルに値を書き込む

   Private Declare Function WritePrivateProfileString Lib "KERNEL32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
   Function SetINIValue(ByVal Value As String, ByRef KEY As String, ByRef Section As String, ByRef ININame As String) As Boolean
      Dim ret As Integer

      ret = WritePrivateProfileString(Section, KEY, Value, ININame)
      ' True when the Windows call reports a nonzero result, False when the write failed.
      SetINIValue = (CBool(ret))
   End Function


   '***ＬＯＧデータを作る
   Sub logmake_sp(ByRef log_doc As String)


      '***ログファイルのバックアップ処理

      On Error GoTo L1
      Dim fsize1 As Long
      Dim fsize2 As Int16
      ' If the log does not exist yet, FileLen raises and the handler jumps to L1, which skips
      ' rotation; FileOpen in append mode then creates the file.
      fsize1 = FileLen(My.Application.Info.DirectoryPath & "\" & log_file)
      fsize2 = 0
      On Error GoTo L0
      ' fsize2 becomes 1 only when the backup exists; otherwise the error jumps to L0 with fsize2
      ' still 0.
      fsize1 = FileLen(My.Application.Info.DirectoryPath & "\" & log_bak_file)
      fsize2 = 1
L0:
      ' From here errors are no longer caught, so a failed delete or rename reaches the caller.
      On Error GoTo 0
      ' For example, a 1,200,000-byte log with an existing backup deletes that backup and renames
      ' the log to take its place, so the next append starts a new log.
      If (FileLen(My.Application.Info.DirectoryPath & "\" & log_file) >= 1000000) Then
         If fsize2 = 1 Then
            Kill(My.Application.Info.DirectoryPath & "\" & log_bak_file)
         End If
         Rename(My.Application.Info.DirectoryPath & "\" & log_file, My.Application.Info.DirectoryPath & "\" & log_bak_file)
      End If
L1:

      '***ログファイルのオープン

      Dim fno As Int16
      fno = FreeFile()
      FileOpen(fno, My.Application.Info.DirectoryPath & "\" & log_file, OpenMode.Append, , , 32000)

      '　***ログレコードの作成

      PrintLine(fno, Format(Now, "yy年MM月dd日　HH時mm分ss秒") & "  " & log_doc)

      'ログファイルのクローズ
      FileClose(fno)


   End Sub
End Module

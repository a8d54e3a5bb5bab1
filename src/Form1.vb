' Builds an orbital-element file for a tracking program from a tray-resident window. An embedded
' WebBrowser logs in to a web service and saves its three-line element sets as Tle.txt, WebClient
' fetches two more element lists, and these are merged against a sorted satellite list into
' FTP_SEND_FILE. That file is then copied into ZENTETO_DIR and may be uploaded by FTP. Settings
' come from brilavio.ini through init_proc into shared variables that every later step reads.
' Button6_Click runs the chain in a fixed order, and Timer1_Tick starts it through am_save_proc at
' most once a day at EXEC_TIME.
Imports System.IO
Imports System.Text
Imports System.Net

Public Class Form1

    '↓フォームを×で閉じれないようにする
    '↓システムを閉じることはできないようにする
    '----- フォームクロジング処理　開始 ----------------------------------------------------
    Private Sub NotifyIcon1_Click(sender As System.Object, e As System.EventArgs) Handles NotifyIcon1.Click

        ' Click gets only EventArgs here, so the button comes from mouse_sw, which MouseDown sets
        ' before Click fires. Only a left click makes the window visible and restores it from the
        ' minimized state that mode 1 starts in.
        If mouse_sw = Windows.Forms.MouseButtons.Left Then
            Me.Visible = True
            If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal
            Me.Activate()
            Dim logdata_1 As String
            logdata_1 = " NotifyIcon1_Click MouseButtons.Left" & "フォーム表示" & "　" & Now
            logmake_sp(logdata_1)

        End If
    End Sub

    ''' <summary>
    ''' Last button pressed on the tray icon, stored as its MouseButtons value; NotifyIcon1_Click
    ''' compares it with MouseButtons.Left.
    ''' </summary>
    Private mouse_sw As Integer
    Private Sub NotifyIcon1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDown
        mouse_sw = e.Button

    End Sub

    ''' <summary>
    ''' In mode 1 closing the window only hides the form, so this menu item is how the program
    ''' actually ends. The tray icon is hidden before exiting so it does not stay in the
    ''' notification area.
    ''' </summary>
    Private Sub 終了ToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles 終了ToolStripMenuItem1.Click
        '終了する
        NotifyIcon1.Visible = False
        Dim logdata_1 As String
        logdata_1 = "＝＝＝＝ＫＳＡＴ＿ＥＬＥＭＥＮＴ　プログラム終了＝＝＝" & Me.Text & "＝＝＝＝"
        logmake_sp(logdata_1)
        ' Application.Exit closes the form with a reason other than UserClosing, so
        ' Form1_FormClosing takes its Else branch instead of cancelling the close.
        Application.Exit()
        NotifyIcon1.Dispose()
        End

    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, _
                                  ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                          Handles Me.FormClosing
        Dim logdata_closing As String

        ' Mode 1 keeps the program resident in the tray: closing by the user only hides the form, so
        ' Timer1 keeps running. A logoff or shutdown closes it.
        If SYSTEM_MODE = "1" And e.CloseReason = CloseReason.UserClosing Then
            ' Cancelling keeps the form and Timer1 alive; a left click on the tray icon shows it
            ' again.
            e.Cancel = True
            Me.Visible = False
            logdata_closing = " Form1_FormClosing フォーム非表示" & "　" & Now
            logmake_sp(logdata_closing)
        Else
            '作ったアイコンを消す
            NotifyIcon1.Visible = False
            'NotifyIcon1を破棄する
            NotifyIcon1.Dispose()
            logdata_closing = "＝＝＝＝＝ＫＳＡＴ＿ＥＬＥＭＥＮＴ　プログラム終了＝＝＝" & Me.Text & "＝＝＝＝"
            logmake_sp(logdata_closing)
        End If

    End Sub
    ''' <summary>
    ''' Progress counter for the browser login sequence. Both WebBrowser event handlers add one to
    ''' it, tle_read resets it to 0 at the start of each attempt and waits on thresholds of it, and
    ''' ProgressBar1 mirrors it.
    ''' </summary>
    Private stage As Integer = 0
    ''' <summary>
    ''' Set count last written by tle_line_cnt_calc or zenteto_solid_cnt_calc through their ByRef
    ''' argument; tle_read compares it with 2000 and the labels display it.
    ''' </summary>
    Private tle_cnt As Integer = 0
    ''' <summary>
    ''' Failed download attempts in the current run. tle_read counts it up to 5, and tle_download
    ''' reads it afterwards to tell whether the download gave up.
    ''' </summary>
    Private retry_cnt As Integer = 0

    '----- フォームロード処理　開始 ----------------------------------------------------
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                                            Handles MyBase.Load
        'すでに起動されていればフォームを表示するだけ
        If Diagnostics.Process.GetProcessesByName(Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
            ' GetProcessesByName also returns this process, so a length above 1 means another
            ' process with the same name is running. End stops this one before init_proc reads any
            ' settings.
            Dim logdata_2 As String
            logdata_2 = "＝＝＝＝すでに ＫＳＡＴ＿ＥＬＥＭＥＮＴ プログラム　は起動していると判断し、あとで起動されたプログラムは終了する"

            logmake_sp(logdata_2)
            End
        End If

        Dim logdata_1 As String
        logdata_1 = "=======プログラム　開始　=========" & Me.Text & "＝＝＝＝"
        logmake_sp(logdata_1)

        ' The single-step buttons stay hidden; the user works through Button6, which runs every
        ' step, and Button4 for a manual upload.
        Button3.Visible = False
        Button8.Visible = False
        Button1.Visible = False
        Button2.Visible = False
        Button5.Visible = False
        Label2.Text = ""
        Label1.Text = ""
        Label4.Text = ""
        Label6.Text = ""
        Label7.Text = ""
        Label8.Text = ""
        Label10.Text = ""

        ' init_proc has to run before the checks below, because they read SYSTEM_MODE,
        ' FTP_AUTO_SEND and the FTP fields that it loads.
        Call init_proc()

        ' With automatic upload on, the manual FTP button is hidden, because Button6's run already
        ' calls ftp_proc.
        If FTP_AUTO_SEND = "1" Then
            Button4.Visible = False
        End If

        ' An upload needs a user, a password, a local file and a server path; if any of them is
        ' empty the button stays hidden. FTP_SERVER is not part of this check.
        If FTP_USERID = "" Or FTP_PASSWORD = "" Or FTP_SEND_FILE = "" Or SVER_SEND_FILE = "" Then
            Button4.Visible = False
        End If

        ' Mode 1 starts minimized and off the taskbar, which leaves the tray icon as the way in.
        ' Any other value shows a normal window.
        If SYSTEM_MODE = "1" Then
            Me.WindowState = FormWindowState.Minimized
            Me.ShowInTaskbar = False
        Else
            Me.WindowState = FormWindowState.Normal
            Me.ShowInTaskbar = True
        End If

    End Sub

    '----- 初期設定物処理　開始 ----------------------------------------------------
    '                                                                       Private Sub
    Public Sub init_proc()
        ' Loads every setting from brilavio.ini in the program folder. A value of 'ERROR' is
        ' treated as a missing key and replaced by a default. Only the MODE, TIME and EXECDATE1
        ' defaults are written back to the file. Passwords are logged masked.
        Dim logdata_init As String

        'システム運用モード
        SYSTEM_MODE = GetINIValue("MODE", "SYSTEM", My.Application.Info.DirectoryPath + "\brilavio.ini")
        ' SetINIValue takes the value first, followed by the same key and section pair that was
        ' passed to GetINIValue.
        If SYSTEM_MODE = "ERROR" Then
            SYSTEM_MODE = "0"
            SetINIValue(SYSTEM_MODE, "MODE", "SYSTEM", My.Application.Info.DirectoryPath + "\brilavio.ini")
        End If
        logdata_init = "実行日時1　SYSTEM_MODE=" & SYSTEM_MODE
        logmake_sp(logdata_init)
        '自動実行ワーク
        EXEC_TIME = GetINIValue("TIME", "EXEC", My.Application.Info.DirectoryPath + "\brilavio.ini")
        If EXEC_TIME = "ERROR" Then
            EXEC_TIME = ""
            SetINIValue(EXEC_TIME, "TIME", "EXEC", My.Application.Info.DirectoryPath + "\brilavio.ini")
        End If

        ' An empty EXEC_TIME turns the daily run off, because Timer1_Tick returns at once when it
        ' is empty.
        If EXEC_TIME = "" Then
            Label9.Text = "自動実行時刻：未設定"
        Else
            Label9.Text = "自動実行時刻：" & EXEC_TIME
        End If
        logdata_init = "自動実行時刻　EXEC_TIME=" & EXEC_TIME
        logmake_sp(logdata_init)

        EXEC_EXECDATE1 = GetINIValue("EXECDATE1", "EXEC", My.Application.Info.DirectoryPath + "\brilavio.ini")
        If EXEC_EXECDATE1 = "ERROR" Then
            ' A lone comma splits into two empty fields, so am_save_proc's date check cannot match
            ' today and the first scheduled tick runs.
            EXEC_EXECDATE1 = ","
            SetINIValue(EXEC_EXECDATE1, "EXECDATE1", "EXEC", My.Application.Info.DirectoryPath + "\brilavio.ini")
        End If
        logdata_init = "実行日時1　EXEC_EXECDATE1=" & EXEC_EXECDATE1
        logmake_sp(logdata_init)

        'CD-UPDATE日付
        UP_DATE_YYMMDD = GetINIValue("YYMMDD", "UP_DATE", My.Application.Info.DirectoryPath + "\brilavio.ini")
        If UP_DATE_YYMMDD = "ERROR" Then UP_DATE_YYMMDD = ""
        Label5.Text = "前回コピー日付け　" & UP_DATE_YYMMDD
        logdata_init = "前回コピー日付け　" & UP_DATE_YYMMDD
        logmake_sp(logdata_init)

        'TLE_DOWNLOAD日付
        DOWNLOAD_YYMMDD = GetINIValue("YYMMDD", "DOWNLOAD", My.Application.Info.DirectoryPath + "\brilavio.ini")
        If DOWNLOAD_YYMMDD = "ERROR" Then DOWNLOAD_YYMMDD = ""
        Label3.Text = "前回ダウロード日付け　" & DOWNLOAD_YYMMDD
        logdata_init = "前回ダウロード日付け　" & DOWNLOAD_YYMMDD
        logmake_sp(logdata_init)

        'KSATのインストールフォルダ
        ZENTETO_DIR = GetINIValue("DIR", "ZENTETO", My.Application.Info.DirectoryPath + "\brilavio.ini")
        ' file_copy writes zenteto_solid.elm into this folder.
        If ZENTETO_DIR = "ERROR" Then ZENTETO_DIR = My.Application.Info.DirectoryPath
        logdata_init = "ZENTETO_DIR：　" & ZENTETO_DIR
        logmake_sp(logdata_init)

        'SPACE_TRACKHのログインＩＤとパスワードの保存
        SPACE_TRACK_ID = GetINIValue("ID", "SPACE_TRACK", My.Application.Info.DirectoryPath + "\brilavio.ini")
        If SPACE_TRACK_ID = "ERROR" Then SPACE_TRACK_ID = ""
        logdata_init = "SPACE_TRACK_ID：　" & SPACE_TRACK_ID
        logmake_sp(logdata_init)
        SPACE_TRACK_PASSWORD = GetINIValue("PASSWORD", "SPACE_TRACK", My.Application.Info.DirectoryPath + "\brilavio.ini")
        If SPACE_TRACK_PASSWORD = "ERROR" Then SPACE_TRACK_PASSWORD = ""
        logdata_init = "SPACE_TRACK_PASSWORD：　" & "********"
        logmake_sp(logdata_init)
        SPACE_TRACK_URL = GetINIValue("URL", "SPACE_TRACK", My.Application.Info.DirectoryPath + "\brilavio.ini")
        If SPACE_TRACK_URL = "ERROR" Then SPACE_TRACK_URL = "https://www.space-track.org"
        logdata_init = "SPACE_TRACK_URL：　" & SPACE_TRACK_URL
        logmake_sp(logdata_init)

        ' Without both login values, the download button and the full-run button are disabled.
        If SPACE_TRACK_ID = "" Or SPACE_TRACK_PASSWORD = "" Then
            Button8.Enabled = False
            Button6.Enabled = False
        End If

        'データファイルのＵＲＬ
        URL1 = GetINIValue("URL1", "KIDOU_URL", My.Application.Info.DirectoryPath + "\brilavio.ini")
        ' url_download saves URL1 as tle-new.txt and URL2 as amateur.txt, and tle_update depends
        ' on those two file names.
        If URL1 = "ERROR" Then URL1 = "http://www.celestrak.com/NORAD/elements/tle-new.txt"
        logdata_init = "URL1：　" & URL1
        logmake_sp(logdata_init)
        URL2 = GetINIValue("URL2", "KIDOU_URL", My.Application.Info.DirectoryPath + "\brilavio.ini")
        If URL2 = "ERROR" Then URL2 = "http://www.celestrak.com/NORAD/elements/amateur.txt"
        logdata_init = "URL2：　" & URL2
        logmake_sp(logdata_init)

        'ＦＴＰに必要な情報
        FTP_SERVER = GetINIValue("SERVER", "FTP", My.Application.Info.DirectoryPath + "\brilavio.ini")
        If FTP_SERVER = "ERROR" Then FTP_SERVER = ""
        logdata_init = "FTP_SERVER：　" & FTP_SERVER
        logmake_sp(logdata_init)
        FTP_SERVER_PORT = GetINIValue("SERVER_PORT", "FTP", My.Application.Info.DirectoryPath + "\brilavio.ini")
        If FTP_SERVER_PORT = "ERROR" Then FTP_SERVER_PORT = ""
        logdata_init = "FTP_SERVER_PORT：　" & FTP_SERVER_PORT
        logmake_sp(logdata_init)
        FTP_SERVER_PORT_SET = GetINIValue("SERVER_PORT_SET", "FTP", My.Application.Info.DirectoryPath + "\brilavio.ini")
        If FTP_SERVER_PORT_SET = "ERROR" Then FTP_SERVER_PORT_SET = "0"
        logdata_init = "FTP_SERVER_PORT_SET：　" & FTP_SERVER_PORT_SET
        logmake_sp(logdata_init)
        FTP_USERID = GetINIValue("USERID", "FTP", My.Application.Info.DirectoryPath + "\brilavio.ini")
        If FTP_USERID = "ERROR" Then FTP_USERID = ""
        logdata_init = "FTP_USERID：　" & FTP_USERID
        logmake_sp(logdata_init)
        FTP_PASSWORD = GetINIValue("PASSWORD", "FTP", My.Application.Info.DirectoryPath + "\brilavio.ini")
        If FTP_PASSWORD = "ERROR" Then FTP_PASSWORD = ""
        logdata_init = "FTP_PASSWORD：　" & "********"
        logmake_sp(logdata_init)
        ' The program folder is not prepended to this path anywhere. tle_update writes to it as
        ' given, file_copy copies it and ftp_proc uploads it, so a relative value resolves against
        ' the current directory.
        FTP_SEND_FILE = GetINIValue("SEND_FILE", "FTP", My.Application.Info.DirectoryPath + "\brilavio.ini")
        If FTP_SEND_FILE = "ERROR" Then FTP_SEND_FILE = My.Application.Info.DirectoryPath + "\zenteto_solid.elm"
        logdata_init = "FTPで送信するファイル：　" & FTP_SEND_FILE
        logmake_sp(logdata_init)
        FTP_AUTO_SEND = GetINIValue("AUTO_SEND", "FTP", My.Application.Info.DirectoryPath + "\brilavio.ini")
        If FTP_AUTO_SEND = "ERROR" Then FTP_AUTO_SEND = "0"
        logdata_init = "FTPで自動送信：　" & FTP_AUTO_SEND
        logmake_sp(logdata_init)
        ' ftp_proc appends this value directly after the host and optional port, so it has to
        ' start with the path separator.
        SVER_SEND_FILE = GetINIValue("SVER_SEND_FILE", "FTP", My.Application.Info.DirectoryPath + "\brilavio.ini")
        If SVER_SEND_FILE = "ERROR" Then SVER_SEND_FILE = ""
        logdata_init = "FTPでサーバ側で受信されるファイル：　" & SVER_SEND_FILE
        logmake_sp(logdata_init)

        FTP_RECV_FILE = GetINIValue("RECV_FILE", "FTP", My.Application.Info.DirectoryPath + "\brilavio.ini")
        If FTP_RECV_FILE = "ERROR" Then FTP_RECV_FILE = ""
        logdata_init = "FTPで受信するファイル：　" & FTP_RECV_FILE
        logmake_sp(logdata_init)
        FTP_AUTO_RECV = GetINIValue("AUTO_RECV", "FTP", My.Application.Info.DirectoryPath + "\brilavio.ini")
        If FTP_AUTO_RECV = "ERROR" Then FTP_AUTO_RECV = "0"
        logdata_init = "FTPで自動受信：　" & FTP_AUTO_RECV
        logmake_sp(logdata_init)
        SVER_RECV_FILE = GetINIValue("SVER_RECV_FILE", "FTP", My.Application.Info.DirectoryPath + "\brilavio.ini")
        If SVER_RECV_FILE = "ERROR" Then SVER_RECV_FILE = ""
        logdata_init = "FTPでサーバ側から送信されるファイル：　" & SVER_RECV_FILE
        logmake_sp(logdata_init)

    End Sub

    '----- 初期設定物処理　終了 ----------------------------------------------------

    '---- tle_mathing 追跡対象リスト追加　処理開始----------------------------------
    '                                                                     Private Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call tle_mathing()
    End Sub
    ''' <summary>
    ''' Clears the result labels and runs tle_select. Refresh repaints Label6 at once, because the
    ''' work that follows runs on the UI thread without yielding.
    ''' </summary>
    Private Sub tle_mathing()
        Dim logdata_tle_mathing As String

        '-------------------ラベルクリア　　開始
        Label2.Text = ""
        Label4.Text = ""

        Label6.Text = "対象データ抽出処理　"
        Label6.Refresh()

        logdata_tle_mathing = "対象データ抽出処理"
        logmake_sp(logdata_tle_mathing)

        Call tle_select()

    End Sub
    '-----TLE整合対象データ抽出　処理------------------------------------------Private Sub
    Private Sub tle_select()
        ' Merges BrilaVio.CSV with the downloaded Tle.txt and writes BrilaVio.tle. Each
        ' CSV entry that is found produces one three-line set. Both inputs must be sorted
        ' ascending by the same 13-character key, compared as strings; an entry out of order can
        ' be passed over instead of matched. Both keys start at '0000000000000' so the first pass
        ' reads from both files. '9999999999999' is the high sentinel: once one file runs out, its
        ' key is set to it and the loop drains the other file without further matches.
        Dim tle_select_cnt, get_cnt, put_cnt, zumi_cnt As Integer
        Dim tle_in_data1, tle_in_data2, tle_out_data, kidou_id As String
        Dim sp_key, tle_key As String
        Dim hozon_file_line As String
        Dim csv_datas As String()

        sp_key = "0000000000000"
        tle_select_cnt = 0
        get_cnt = 0
        put_cnt = 0
        zumi_cnt = 0
        tle_in_data1 = ""
        tle_in_data2 = ""
        tle_key = "0000000000000"
        kidou_id = ""

        ' Code page 932 and the name shift_jis select the same encoding. In the CSV, the first
        ' field of each line is the key and the second field becomes the title line of the output
        ' set.
        Dim tle_file1 As New System.IO.StreamReader(My.Application.Info.DirectoryPath + "\Tle.txt", System.Text.Encoding.GetEncoding(932))
        Dim kidou_file1 As New System.IO.StreamReader(My.Application.Info.DirectoryPath + "\BrilaVio.CSV", System.Text.Encoding.GetEncoding(932))
        Dim out_file1 As New System.IO.StreamWriter(My.Application.Info.DirectoryPath + "\BrilaVio.tle", False, System.Text.Encoding.GetEncoding("shift_jis"))

        While (kidou_file1.Peek() > -1) Or (tle_file1.Peek() > -1)
            '起動リストは必ず存在する前提で処理されていく
            If kidou_file1.Peek() > -1 Then
                'ＣＳＶは担当代行ＩＤ　
                If tle_key <= sp_key Then
                    tle_out_data = kidou_file1.ReadLine()
                    get_cnt += 1

                    ' Each CSV line needs at least two comma-separated fields, because
                    ' csv_datas(1) is read below.
                    csv_datas = Split(tle_out_data, ",")
                    ' Pads the key to a fixed 13 characters. A first field of '12345' becomes
                    ' '12345' followed by eight spaces, and a longer field is cut at 13.
                    tle_key = csv_datas(0) & "          "
                    tle_key = Mid(tle_key, 1, 13)
                    kidou_id = csv_datas(1)

                End If
            Else
            End If

            'ＳＰＡＣＥ＿ＴＢ
            If tle_file1.Peek() > -1 Then

                ' Tle.txt moves on only while the CSV key is ahead. A line starting with '1' is
                ' read together with the line after it as one pair. Title lines and any other line
                ' not starting with '1' are only counted in zumi_cnt.
                If tle_key > sp_key Then
                    tle_in_data1 = tle_file1.ReadLine()
                    If Mid(tle_in_data1, 1, 1) = "1" Then
                        If tle_file1.Peek() > -1 Then
                            tle_in_data2 = tle_file1.ReadLine()
                            tle_select_cnt += 1
                            ' This follows the TLE line-1 layout: columns 3–7 hold the catalog
                            ' number and columns 10–17 the international designator, which gives a
                            ' 13-character key. A catalog field that is not numeric is replaced by
                            ' '00000'.
                            sp_key = Mid(tle_in_data1, 3, 5) & Mid(tle_in_data1, 10, 8)
                            If IsNumeric(Mid(tle_in_data1, 3, 5)) Then
                            Else
                                sp_key = "00000" & Mid(tle_in_data1, 10, 8)
                            End If
                        End If
                    Else
                        zumi_cnt += 1
                    End If
                End If

                If tle_key = sp_key Then
                    logmake_sp(tle_key)

                    ' The title line comes from the CSV's second field, not from Tle.txt, so the
                    ' output carries the list's own names.
                    hozon_file_line = kidou_id & vbCrLf
                    out_file1.Write(hozon_file_line)

                    hozon_file_line = tle_in_data1 & vbCrLf
                    out_file1.Write(hozon_file_line)

                    hozon_file_line = tle_in_data2 & vbCrLf
                    out_file1.Write(hozon_file_line)

                    put_cnt += 1

                    If kidou_file1.Peek() = -1 Then
                        tle_key = "9999999999999"

                    End If
                End If

                If tle_key < sp_key Then
                    If kidou_file1.Peek() = -1 Then
                        tle_key = "9999999999999"

                    End If

                End If

            Else
                sp_key = "9999999999999"

            End If

        End While

        tle_file1.Close()
        kidou_file1.Close()
        out_file1.Close()

        ' Str puts a leading space before non-negative numbers. The counts shown are line-1/line-2
        ' pairs read, skipped lines, CSV lines and sets written.
        Label2.Text = Label2.Text & "参照データ数  " & tle_select_cnt.ToString("000") & "  " & "スキップ数  " & Str(zumi_cnt) & "  " & "tleデータ数 " & Str(get_cnt) & "  " & "一致データ数 " & Str(put_cnt) & vbCrLf
        logmake_sp(Label2.Text)

    End Sub
    '-----TLE整合対象データ抽出　処理終了---------------------------------------------

    '-----TLE更新１  'tle-new.txt.txtをBrilaVio.tleに更新   処理開始--------------
    '                                                                      Private Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Call tle_update()
    End Sub

    ''' <summary>
    ''' Runs two tle_match1 passes, each over an earlier step's file, and writes its counts to
    ''' Label2 and Label4.
    ''' </summary>
    Private Sub tle_update()
        Dim logdata_tle_update As String

        '-------------------ラベルクリア　　開始
        Label2.Text = ""
        Label4.Text = ""

        Label6.Text = "更新処理１　"
        Label6.Refresh()

        logdata_tle_update = "更新処理１　"
        logmake_sp(logdata_tle_update)

        ' Order matters here. amateur.txt is merged first into BrilaVio.mc1, and that result
        ' is the master for the tle-new.txt pass, whose output is FTP_SEND_FILE. Each pass keeps
        ' the later epoch, so every key matched in both sources ends with the newest of the three
        ' sets.
        tle_match1("BrilaVio.tle", "amateur.txt", My.Application.Info.DirectoryPath + "\BrilaVio.mc1")
        logdata_tle_update = "tle_match1  BrilaVio.tle  amateur.txt  " & My.Application.Info.DirectoryPath + "\BrilaVio.mc1"
        logmake_sp(logdata_tle_update)
        tle_match1("BrilaVio.mc1", "tle-new.txt", FTP_SEND_FILE)
        logdata_tle_update = "tle_match1  BrilaVio.mc1  tle-new.txt  " + FTP_SEND_FILE
        logmake_sp(logdata_tle_update)

    End Sub
    '----- TLE更新処理　開始----------------------------------------------------
    Private Sub tle_match1(ByVal mst_file As String, ByVal dst_file As String, ByVal out_file As String)
        ' hinitite1 counts matches where the downloaded set replaced the master's set; hinitite2
        ' counts matches where the master's set was kept.
        Dim tle_select_cnt, get_cnt, put_cnt, zumi_cnt, hinitite1, hinitite2 As Integer
        Dim tle_in_data1, tle_in_data2, tle_out_data_st1, tle_out_data_st2, tle_out_data_st3 As String
        Dim zenteto1_hi, tle_in1, tle_in2 As String
        Dim tle_key, kidou_key As String
        Dim hozon_file_line As String

        kidou_key = "0000000000000"
        tle_select_cnt = 0
        get_cnt = 0
        put_cnt = 0
        hinitite1 = 0
        hinitite2 = 0
        zumi_cnt = 0
        tle_in_data1 = ""
        tle_in_data2 = ""
        zenteto1_hi = ""
        tle_out_data_st1 = ""
        tle_out_data_st2 = ""
        tle_out_data_st3 = ""
        tle_key = "0000000000000"

        Try

            Dim in_file1 As New System.IO.StreamReader(My.Application.Info.DirectoryPath + "\" & dst_file, System.Text.Encoding.GetEncoding(932))
            Dim mst_file1 As New System.IO.StreamReader(My.Application.Info.DirectoryPath + "\" & mst_file, System.Text.Encoding.GetEncoding(932))
            Dim out_file1 As New System.IO.StreamWriter(out_file, False, System.Text.Encoding.GetEncoding("shift_jis"))
            '起動リストが先に尽きても、保留中の同じキーは突き合わせ、残りのマスタはそのまま書き出す
            While (mst_file1.Peek() > -1) Or (in_file1.Peek() > -1) Or (tle_key > kidou_key And tle_key < "9999999999999")
                If mst_file1.Peek() > -1 Then
                    If tle_key <= kidou_key Then
                        tle_out_data_st1 = mst_file1.ReadLine()
                        If mst_file1.Peek() > -1 Then
                            tle_out_data_st2 = mst_file1.ReadLine()
                            If mst_file1.Peek() > -1 Then
                                tle_out_data_st3 = mst_file1.ReadLine()
                                get_cnt += 1
                                tle_key = Trim(Mid(tle_out_data_st2, 3, 5) & Mid(tle_out_data_st2, 10, 8))
                            End If
                        End If
                    End If
                Else
                End If

                'tleは前提で残りすべてを読む
                If in_file1.Peek() > -1 Or tle_key <= kidou_key Then
                    ' dst advances while the master key is ahead. Only a group whose second line
                    ' starts with '1' sets kidou_key; otherwise the two lines just read are
                    ' counted in zumi_cnt and the key stays as it was.
                    If tle_key > kidou_key Then
                        tle_in_data1 = in_file1.ReadLine()
                        If in_file1.Peek() > -1 Then
                            tle_in_data2 = in_file1.ReadLine()
                            If Mid(tle_in_data2, 1, 1) = "1" Then
                                If in_file1.Peek() > -1 Then
                                    zenteto1_hi = in_file1.ReadLine()
                                    tle_select_cnt += 1
                                    kidou_key = Trim(Mid(tle_in_data2, 3, 5) & Mid(tle_in_data2, 10, 8))
                                End If
                            Else
                                zumi_cnt += 1
                            End If
                        End If

                    End If
                    If tle_key = kidou_key Then
                        logmake_sp(tle_key)

                        ' The title line always comes from the master, so the names set by the CSV
                        ' survive both passes.
                        hozon_file_line = tle_out_data_st1 & vbCrLf
                        out_file1.Write(hozon_file_line)

                        tle_in1 = Mid(tle_out_data_st2, 19, 14)
                        tle_in2 = Mid(tle_in_data2, 19, 14)
                        ' 新しいTLEセット
                        If Mid(tle_out_data_st2, 19, 14) >= Mid(tle_in_data2, 19, 14) Then
                            hozon_file_line = tle_out_data_st2 & vbCrLf
                            out_file1.Write(hozon_file_line)
                            hozon_file_line = tle_out_data_st3 & vbCrLf
                            out_file1.Write(hozon_file_line)
                            hinitite2 += 1
                        Else
                            hozon_file_line = tle_in_data2 & vbCrLf
                            out_file1.Write(hozon_file_line)
                            hozon_file_line = zenteto1_hi & vbCrLf
                            out_file1.Write(hozon_file_line)
                            hinitite1 += 1
                        End If

                        ' 出力
                        put_cnt += 1

                        If mst_file1.Peek() = -1 Then
                            tle_key = "9999999999999"

                        End If

                    End If
                    ' A master set with no counterpart in dst is written unchanged. A dst set
                    ' whose key is not in the master is never written.
                    If tle_key < kidou_key Then
                        logmake_sp(tle_key)
                        hozon_file_line = tle_out_data_st1 & vbCrLf
                        out_file1.Write(hozon_file_line)
                        hozon_file_line = tle_out_data_st2 & vbCrLf
                        out_file1.Write(hozon_file_line)
                        hozon_file_line = tle_out_data_st3 & vbCrLf
                        out_file1.Write(hozon_file_line)

                        If mst_file1.Peek() = -1 Then
                            tle_key = "9999999999999"

                        End If
                    End If

                Else
                    ' dst is exhausted. A pending master set is written as it is, and kidou_key
                    ' becomes the high sentinel, so each master set read after this takes the
                    ' tle_key < kidou_key branch and is copied.
                    If tle_key > kidou_key Then
                        hozon_file_line = tle_out_data_st1 & vbCrLf
                        out_file1.Write(hozon_file_line)
                        hozon_file_line = tle_out_data_st2 & vbCrLf
                        out_file1.Write(hozon_file_line)
                        hozon_file_line = tle_out_data_st3 & vbCrLf
                        out_file1.Write(hozon_file_line)
                    End If
                    kidou_key = "9999999999999"
                End If

            End While
            in_file1.Close()
            mst_file1.Close()
            out_file1.Close()

            ' The labels are appended to, so after tle_update they show one line for each of the
            ' two passes.
            Label2.Text = Label2.Text & "参照データ数  " & tle_select_cnt.ToString("000") & "  " & "スキップ数  " & Str(zumi_cnt) & "  " & "tleデータ数 " & Str(get_cnt) & "  " & "一致データ数 " & Str(put_cnt) & vbCrLf
            Label4.Text = Label4.Text & " 差し替え数  " & Str(hinitite1) & "  " & "コピー数   " & Str(hinitite2) & vbCrLf

            logmake_sp(Label2.Text)

            logmake_sp(Label4.Text)

        Catch ex As Exception
            ' Errors are logged, shown and rethrown, so the full run stops before it copies or
            ' uploads a partial file.
            logmake_sp("tle_match1処理 mst_file: " + mst_file + "  dst_file: " + dst_file + "  out_file: " + out_file + " エラー[" & ex.ToString & "]")
            MsgBox("tle_match1処理 でエラー発生　ＬＯＧ確認をしてください" & ex.ToString)
            Throw
        End Try

    End Sub
    '-----TLE更新処理　終了----------------------------------------------------
    'ZENTETO.ELM更新 　処理開始--------------
    '                                                                      Private Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Button3 is hidden at load. This pass reads ZENTETO.ELM and Tle.txt and writes
        ' zenteto_new.elm, all in the program folder.
        Call tle_match2("ZENTETO.ELM", "Tle.txt", "zenteto_new.elm")
        Dim logdata_button3 As String
        logdata_button3 = "tle_match2  ZENTETO.ELM  Tle.txt  zenteto_new.elm"
        logmake_sp(logdata_button3)
    End Sub

    '-----ZENTETO.ELM更新 開始----------------------------------------------------
    Private Sub tle_match2(ByVal mst_file As String, ByVal dst_file As String, ByVal out_file As String)
        ' dst_chk records whether the current master set found its key during the current scan of
        ' dst.
        Dim tle_select_cnt, get_cnt, put_cnt, zumi_cnt, hinitite1, hinitite2, dst_chk As Integer
        Dim tle_in_data1, tle_in_data2 As String
        Dim tle_in_kidou1, tle_in_kidou2, tle_in_kidou3, zenteto1_hi, zenteto2_hi As String
        Dim mst_key, tle_key, txt1 As String
        Dim hozon_file_line As String

        dst_chk = 0
        tle_select_cnt = 0
        get_cnt = 0
        put_cnt = 0
        hinitite1 = 0
        hinitite2 = 0
        zumi_cnt = 0
        tle_in_data1 = ""
        tle_in_data2 = ""
        tle_in_kidou1 = ""
        tle_in_kidou2 = ""
        tle_in_kidou3 = ""
        mst_key = "0000000000000"
        tle_key = "0000000000000"

        ' Both file names are opened relative to the program folder.
        Dim in_file1 As New System.IO.StreamReader(My.Application.Info.DirectoryPath + "\" & mst_file, System.Text.Encoding.GetEncoding(932))
        Dim out_file1 As New System.IO.StreamWriter(My.Application.Info.DirectoryPath + "\" & out_file, False, System.Text.Encoding.GetEncoding("shift_jis"))
        '起動リストは必ず存在する前提で処理されていく
        While (in_file1.Peek() > -1)
            'ＣＳＶは先頭が1、その時に3行読む
            If in_file1.Peek() > -1 Then
                ' A new master group is read only after the previous scan has reached or passed
                ' the master key.
                If mst_key <= tle_key Then
                    tle_in_kidou1 = in_file1.ReadLine()
                    If in_file1.Peek() > -1 Then
                        tle_in_kidou2 = in_file1.ReadLine()
                        If in_file1.Peek() > -1 Then
                            tle_in_kidou3 = in_file1.ReadLine()
                            get_cnt += 1
                            mst_key = Trim(Mid(tle_in_kidou2, 3, 5) & Mid(tle_in_kidou2, 10, 8))

                        End If
                    End If
                End If
            End If

            dst_chk = 0

            ' dst is reopened and scanned from its start for every master set, so the work grows
            ' with the product of the two file sizes. The scan stops at the first key equal to or
            ' beyond the master key, so dst must be in ascending key order.
            Dim in_file2 As New System.IO.StreamReader(My.Application.Info.DirectoryPath + "\" & dst_file, System.Text.Encoding.GetEncoding(932))
            tle_key = "0000000000000"
            While (in_file2.Peek() > -1)
                If in_file2.Peek() > -1 Then
                    If mst_key > tle_key Then
                        If in_file2.Peek() > -1 Then
                            tle_in_data1 = in_file2.ReadLine()
                            If Mid(tle_in_data1, 1, 1) = "1" Then
                                If in_file2.Peek() > -1 Then
                                    tle_in_data2 = in_file2.ReadLine()
                                    tle_select_cnt += 1
                                    tle_key = Trim(Mid(tle_in_data1, 3, 5) & Mid(tle_in_data1, 10, 8))
                                End If
                            Else
                                zumi_cnt += 1
                            End If
                        End If
                    End If

                    If mst_key = tle_key Then
                        'tleが後追いの一致の場合
                        txt1 = "ＴＬＥにヒットしたキー　" & mst_key + "   " + tle_in_kidou1
                        logmake_sp(txt1)

                        hozon_file_line = tle_in_kidou1 & vbCrLf
                        out_file1.Write(hozon_file_line)

                        zenteto1_hi = Mid(tle_in_kidou2, 19, 14)
                        zenteto2_hi = Mid(tle_in_data1, 19, 14)

                        ' Uses the same epoch rule as tle_match1: on equal epochs the master's
                        ' pair stays.
                        If Mid(tle_in_kidou2, 19, 14) >= Mid(tle_in_data1, 19, 14) Then
                            hozon_file_line = tle_in_kidou2 & vbCrLf
                            out_file1.Write(hozon_file_line)
                            hozon_file_line = tle_in_kidou3 & vbCrLf
                            out_file1.Write(hozon_file_line)
                            hinitite2 += 1
                        Else
                            hozon_file_line = tle_in_data1 & vbCrLf
                            out_file1.Write(hozon_file_line)
                            hozon_file_line = tle_in_data2 & vbCrLf
                            out_file1.Write(hozon_file_line)
                            hinitite1 += 1
                        End If
                        dst_chk = 1
                        put_cnt += 1
                        If in_file1.Peek() = -1 Then
                            mst_key = "9999999999999"
                        End If
                        Exit While
                    End If

                    ' dst has passed the master key, so that key is absent; the block after the
                    ' scan writes the master set unchanged.
                    If mst_key < tle_key Then
                        'tleが先行の場合
                        Exit While
                    End If
                Else
                    tle_key = "9999999999999"
                End If
            End While
            in_file2.Close()

            ' Unmatched master sets also add to hinitite2, so hinitite2 counts every set whose two
            ' data lines come from the master.
            If dst_chk = 0 Then
                'tle未ヒットのキーのみあり
                txt1 = "ＴＬＥにヒットしなかったキー　" & mst_key + "   " + tle_in_kidou1
                logmake_sp(txt1)

                hozon_file_line = tle_in_kidou1 & vbCrLf
                out_file1.Write(hozon_file_line)
                hozon_file_line = tle_in_kidou2 & vbCrLf
                out_file1.Write(hozon_file_line)
                hozon_file_line = tle_in_kidou3 & vbCrLf
                out_file1.Write(hozon_file_line)

                hinitite2 += 1

                If in_file1.Peek() = -1 Then
                    mst_key = "9999999999999"
                End If
            End If

        End While

        in_file1.Close()
        out_file1.Close()

        ' Unlike tle_match1, this method overwrites the labels instead of appending to them.
        Label2.Text = Str(tle_select_cnt) + "     " + Str(zumi_cnt) + "     " + Str(get_cnt) + "     " + Str(put_cnt)

        Label4.Text = Str(hinitite1) + "     " + Str(hinitite2)

        logmake_sp(Label2.Text)

        logmake_sp(Label4.Text)

    End Sub
    '-----ZENTETO.ELM更新 終了----------------------------------------------------
    Private Sub tle_line_cnt_calc(ByVal file_name As String, ByRef tle_cnt As Integer)

        '  ファイル行数を求める。
        Dim linecnt As Integer
        ' Counts every line and floors the division by 3. For example, 6002 lines give
        ' Int(2000.67) = 2000 sets, and a trailing partial set is not counted. The file name is
        ' taken relative to the program folder, and the result leaves through the ByRef argument.
        linecnt = 0
        Dim line As String
        'tleデータは１社３行単位
        Dim tlefile As New System.IO.StreamReader(My.Application.Info.DirectoryPath + "\" + file_name, System.Text.Encoding.GetEncoding(932))
        Do While tlefile.Peek() > -1
            line = tlefile.ReadLine()
            linecnt += 1
        Loop
        tlefile.Close()
        tle_cnt = Int(linecnt / 3)

    End Sub

    '-----Tleダウンロード　処理開始--------------
    '                                                                      Private Sub
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Call tle_download()
    End Sub
    ''' <summary>
    ''' Runs tle_read, then stores the download time in the INI file unless every attempt failed.
    ''' </summary>
    Private Sub tle_download()

        Dim logdata_tle_download As String

        '-------------------ラベルクリア　　開始
        Label2.Text = ""
        Label4.Text = ""
        Label1.Text = ""

        Label6.Text = "ダウロード処理　"
        Label6.Refresh()

        logdata_tle_download = "ダウロード処理　"
        logmake_sp(logdata_tle_download)

        ' Disabled so a second click cannot start another login while tle_read pumps messages.
        Button8.Enabled = False
        Button8.Refresh()

        ProgressBar1.Visible = True
        ProgressBar1.Value = 0

        Call tle_read()

        Button8.Enabled = True
        ' Not written when tle_read gave up after five attempts.
        If retry_cnt >= 5 Then Exit Sub
        ' Now.ToString() uses the current culture's format. This value is only displayed and
        ' stored here; am_save_proc uses its own fixed format.
        DOWNLOAD_YYMMDD = Now.ToString()
        Label3.Text = "前回ダウロード日付け　" & DOWNLOAD_YYMMDD
        SetINIValue(DOWNLOAD_YYMMDD, "YYMMDD", "DOWNLOAD", My.Application.Info.DirectoryPath + "\brilavio.ini")

        logmake_sp(Label3.Text)

    End Sub

    Private Sub tle_read()

        Dim logdata_tle_read As String


        logdata_tle_read = "tle_read　ＳＰＡＣＥ　ＴＲＡＣＫ　開始"
        logmake_sp(logdata_tle_read)


        ' リトライ多重ループ
        retry_cnt = 0

        ' Each pass of this loop is one whole attempt, starting again from the login page.
        While True
            ' 横軸方向ループ

            'ステージ0
            stage = 0
            ' Setting Url starts a navigation. During the wait loops the Navigated and
            ' DocumentCompleted handlers each add one to stage, so one page load raises stage by
            ' at least two.
            WebBrowser1.Url = New Uri(SPACE_TRACK_URL & "/auth/login")
            ' ステージ２完了
            While stage < 2
                ' Sleep blocks the UI thread, and DoEvents then runs the pending browser events,
                ' which is the only way stage changes here. Without DoEvents the wait would never
                ' end.
                System.Threading.Thread.Sleep(1000)
                My.Application.DoEvents()
            End While
            'ＩＤセット
            id_set()
            pass_set()
            ' ステージ３完了
            While stage <= 3
                ' This wait also adds to stage itself. Starting from 2, it makes two one-second
                ' passes (to 3, then 4) before the login button is clicked, unless browser events
                ' raise stage sooner.
                System.Threading.Thread.Sleep(1000)
                My.Application.DoEvents()
                ' どこまですすんだろ！！！
                stage += 1

                Label1.Text = "実行ステージ　" & Str(stage)
                logmake_sp(Label1.Text)

            End While

            ' The click submits the login form, and the pages that load in response raise stage
            ' above 5.
            login_Click()

            ' ステージ５完了
            While stage <= 5
                System.Threading.Thread.Sleep(1000)
                My.Application.DoEvents()
                ' どこまですすんだろ！！！
            End While

            ' Loads a page of the site after login; its load events have to bring stage to 8
            ' before the query is sent.
            dl_gamen()
            ' ステージ８完了
            While stage < 8
                System.Threading.Thread.Sleep(1000)
                My.Application.DoEvents()
                ' どこまですすんだろ！！！
            End While

            ' The query runs in the same WebBrowser right after the login, and tle_file reads its
            ' result once stage reaches 10.
            tle_gamen()

            ' ステージ１０完了
            While stage < 10
                System.Threading.Thread.Sleep(1000)
                My.Application.DoEvents()
                ' どこまですすんだろ！！！
            End While

            tle_file()

            ' ステージ１２完了
            While stage < 10
                System.Threading.Thread.Sleep(1000)
                My.Application.DoEvents()
                ' どこまですすんだろ！！！
            End While

            logout()

            ' ステージ１６完了
            While stage < 16
                System.Threading.Thread.Sleep(1000)
                My.Application.DoEvents()
                ' どこまですすんだろ！！！
            End While

            ' tle行数カウント
            tle_line_cnt_calc("Tle.txt", tle_cnt)
            ' Tle.txt行数表示
            Label7.Text = "ＴＬＥデータ件数 " & Str(tle_cnt)
            Label7.Refresh()

            '総数によってリトライ
            If tle_cnt < 2000 Then
                ' The count comes from the Tle.txt this attempt just wrote. Fewer than 2000 sets
                ' (under 6000 lines) counts as a failed download and the whole attempt is
                ' repeated. On the fifth failure the loop ends without url_download, so
                ' tle-new.txt and amateur.txt stay as they were.
                Label2.Text = ""
                Label2.Refresh()
                Label4.Text = ""
                Label4.Refresh()
                Label1.Text = ""
                Label1.Refresh()

                Label6.Text = "ダウロード処理　リトライ"
                Label6.Refresh()

                retry_cnt += 1
                If retry_cnt >= 5 Then
                    MsgBox("ダウンロードが正常に処理できませんでした。ネットワークなど確認してやり直してください")
                    logmake_sp("tle_read　ダウンロードが正常に処理できませんでした　tle_cnt　" & tle_cnt & " retry_cnt " & retry_cnt)
                    Exit While
                End If
                logmake_sp("tle_read　リトライ　tle_cnt　" & tle_cnt & " retry_cnt " & retry_cnt)
            Else
                ' url_download runs only after a download that passed the count check.
                url_download()
                Exit While
            End If

        End While
    End Sub

    ''' <summary>
    ''' Needs the login page loaded (stage at least 2): the element named 'identity' must exist,
    ''' otherwise inputs(0) fails.
    ''' </summary>
    Private Sub id_set()

        Dim logdata_id_set As String

        Dim Elements As HtmlElementCollection = WebBrowser1.Document.All
        Dim inputs As HtmlElementCollection = Elements.GetElementsByName("identity")
        inputs(0).InnerText = SPACE_TRACK_ID

        Label6.Text = "ダウロード処理　ＩＤセット"
        logdata_id_set = "ダウロード処理　ＩＤセット" & " SPACE_TRACK_ID " & SPACE_TRACK_ID
        logmake_sp(logdata_id_set)

    End Sub

    ''' <summary>
    ''' Fills the field named 'password' in the same way; only a masked value goes to the log.
    ''' </summary>
    Private Sub pass_set()

        Dim logdata_pass_set As String

        Dim Elements As HtmlElementCollection = WebBrowser1.Document.All
        Dim inputs As HtmlElementCollection = Elements.GetElementsByName("password")
        inputs(0).InnerText = SPACE_TRACK_PASSWORD

        Label6.Text = "ダウロード処理　パスワード"
        logdata_pass_set = "ダウロード処理　パスワード" & " SPACE_TRACK_PASSWORD " & "********"
        logmake_sp(logdata_pass_set)

    End Sub

    ''' <summary>
    ''' InvokeMember("click") triggers the button as a user click would, which submits the values
    ''' set by id_set and pass_set.
    ''' </summary>
    Private Sub login_Click()

        Dim Elements As HtmlElementCollection = WebBrowser1.Document.All
        Dim inputs As HtmlElementCollection = Elements.GetElementsByName("btnLogin")
        inputs(0).InvokeMember("click")
        Label6.Text = "ダウロード処理　ログイン"

        logmake_sp(Label6.Text)

    End Sub

    Private Sub dl_gamen()

        WebBrowser1.Url = New Uri(SPACE_TRACK_URL & "/#recent")

        Label6.Text = "ダウロード処理　ダウンロード"

        logmake_sp(Label6.Text)

    End Sub

    ''' <summary>
    ''' The query asks for general-perturbations sets with an epoch within the last 30 days, ordered
    ''' by catalog number and then by epoch, in three-line format. That order is what tle_select
    ''' needs.
    ''' </summary>
    Private Sub tle_gamen()

        Label6.Text = "ダウロード処理　ＴＬＥ取得"
        Label6.Refresh()

        logmake_sp(Label6.Text)

        Dim uritxt As String
        uritxt = SPACE_TRACK_URL & "/basicspacedata/query/class/gp/EPOCH/%3Enow-30/orderby/NORAD_CAT_ID,EPOCH/format/3le"
        WebBrowser1.Url = New Uri(uritxt)

    End Sub

    ''' <summary>
    ''' Writes the query result shown in the browser to Tle.txt in the program folder.
    ''' </summary>
    Private Sub tle_file()

        Label6.Text = "ダウロード処理　ファイル化 "
        Label6.Refresh()
        logmake_sp(Label6.Text)

        'ファイル化
        Dim getStr As String
        ' DocumentText is read once the stage count says the query page has loaded.
        getStr = WebBrowser1.DocumentText

        Dim strArray As String()
        ' Only the text between the first '<PRE>' and the following '</PRE>' is kept, and Split
        ' matches that tag case-sensitively. If the page has no such tag, strArray(1) does not
        ' exist and this call throws.
        strArray = Split(getStr, "<PRE>")
        strArray = Split(strArray(1), "</PRE>")

        'ファイルに出力
        '  StreamWriterを作成する
        '書き込むファイルが既に存在している場合は、上書きする
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim writer As New System.IO.StreamWriter( _
            My.Application.Info.DirectoryPath + "\Tle.txt", False, enc)
        '書き込みする
        '1行毎に書き込む
        writer.WriteLine(strArray(0))

        '閉じる
        writer.Close()

    End Sub

    ''' <summary>
    ''' Only navigates to the login page; it fills in and submits nothing.
    ''' </summary>
    Private Sub login()

        Label6.Text = "ダウロード処理　ログイン "
        Label6.Refresh()

        logmake_sp(Label6.Text)

        Dim uritxt As String
        uritxt = SPACE_TRACK_URL & "/auth/login"
        WebBrowser1.Url = New Uri(uritxt)

    End Sub

    Private Sub logout()

        Label6.Text = "ダウロード処理　ログアウト "
        Label6.Refresh()

        logmake_sp(Label6.Text)

        Dim uritxt As String
        uritxt = SPACE_TRACK_URL & "/auth/logout"
        WebBrowser1.Url = New Uri(uritxt)
    End Sub
    ''' <summary>
    ''' Runs on the UI thread during tle_read's DoEvents calls. Together with WebBrowser1_Navigated,
    ''' it is what moves stage and the progress bar.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

        stage += 1
        ProgressBar1.Value = stage
        Label1.Text = "実行ステージ　" & Str(stage)

        logmake_sp(Label1.Text)

    End Sub

    ''' <summary>
    ''' The second source of stage increments; together with DocumentCompleted it makes one page
    ''' load count at least twice.
    ''' </summary>
    Private Sub WebBrowser1_Navigated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles WebBrowser1.Navigated

        stage += 1
        ProgressBar1.Value = stage
        Label1.Text = "実行ステージ　" & Str(stage)

        logmake_sp(Label1.Text)

    End Sub
    ''' <summary>
    ''' Both files go to the program folder under the fixed names that tle_update reads.
    ''' </summary>
    Private Sub url_download()
        Dim logdata_url_download As String

        Label6.Text = "ダウロード処理　ファイル化２ "
        Label6.Refresh()

        logmake_sp(Label6.Text)

        ' Errors are only logged, not rethrown, so a failure leaves the older files in place and
        ' the run continues. If URL1 fails, URL2 is not tried.
        Using wc As New WebClient()
            Try
                wc.DownloadFile(URL1, My.Application.Info.DirectoryPath + "\tle-new.txt")
                logdata_url_download = URL1 & "　から　" & My.Application.Info.DirectoryPath + "\tle-new.txt にコピー完了"
                logmake_sp(logdata_url_download)

                wc.DownloadFile(URL2, My.Application.Info.DirectoryPath + "\amateur.txt")

                logdata_url_download = URL2 & "　から　" & My.Application.Info.DirectoryPath + "\amateur.txt にコピー完了"
                logmake_sp(logdata_url_download)
                wc.Dispose()

            Catch ex As Exception
                logdata_url_download = "ダウロード処理　ファイル化２  エラー[" & ex.ToString & "]"
                logmake_sp(logdata_url_download)
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' ShowDialog keeps Form1 blocked until the dialog is closed.
    ''' </summary>
    Private Sub 衛星登録ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 衛星登録ToolStripMenuItem.Click

        tle_setup.ShowDialog()

    End Sub
    Private Sub ＳＰＡＣＥＴＲＡＣＫのＩＤToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ＳＰＡＣＥＴＲＡＣＫのＩＤToolStripMenuItem.Click

        SP_TRK_ID.ShowDialog()

    End Sub
    Private Sub 軌道要素ＵＲＬToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 軌道要素ＵＲＬToolStripMenuItem.Click

        URL_SET.ShowDialog()

    End Sub
    Private Sub ＦＴＰサーバ設定ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ＦＴＰサーバ設定ToolStripMenuItem.Click

        FTP_SETUP.ShowDialog()

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        Call ftp_proc()

    End Sub

    Private Sub ftp_proc()
        Dim logdata_ftp_proc As String

        Label6.Text = "ＦＴＰ処理　"
        Label6.Refresh()

        logmake_sp(Label6.Text)

        Label4.Text = ""

        Try
            Dim srcFileName As String = FTP_SEND_FILE
            ' The URI is the server, then ':' and the port only when a port is set, then
            ' SVER_SEND_FILE exactly as stored.
            Dim dstUri As Uri = New Uri("ftp://" + FTP_SERVER + If(FTP_SERVER_PORT = "", "", ":" + FTP_SERVER_PORT) + SVER_SEND_FILE)
            Dim ftpReq As FtpWebRequest = DirectCast(WebRequest.Create(dstUri), FtpWebRequest)
            ftpReq.Credentials = New NetworkCredential(FTP_USERID, FTP_PASSWORD)
            ftpReq.Method = "STOR"
            ftpReq.KeepAlive = False
            ftpReq.UseBinary = True
            ' Active mode: the server opens the data connection back to this machine. The transfer
            ' is binary and the control connection is not kept open.
            ftpReq.UsePassive = False
            ' GetRequestStream opens the connection and sends STOR. The local file is then copied
            ' in 1024-byte pieces until Read returns 0.
            Dim ftpStream As Stream = ftpReq.GetRequestStream()
            Dim srcFs As FileStream = New FileStream(srcFileName, FileMode.Open, FileAccess.Read)
            Dim buffer As Byte() = New Byte(1023) {}
            Dim bufferSize As Integer

            While True
                bufferSize = srcFs.Read(buffer, 0, buffer.Length)
                If bufferSize = 0 Then Exit While
                ftpStream.Write(buffer, 0, bufferSize)
            End While

            srcFs.Close()
            ftpStream.Close()
            ' GetResponse, called after the data stream is closed, waits for the server's final
            ' reply to the transfer.
            Dim ftpRes As FtpWebResponse = DirectCast(ftpReq.GetResponse(), FtpWebResponse)
            Console.WriteLine("{0}: {1}", ftpRes.StatusCode, ftpRes.StatusDescription)
            logdata_ftp_proc = "ＦＴＰ完了" & vbNewLine & CInt(ftpRes.StatusCode) & "   " & ftpRes.StatusDescription
            logmake_sp(logdata_ftp_proc)
            ftpRes.Close()
            Label2.Text = "ＦＴＰ完了"

        Catch ex As Exception
            ' Errors are shown but not rethrown, so Button6_Click continues after a failed upload.
            logdata_ftp_proc = "ftp処理  エラー[" & ex.ToString & "]"
            logmake_sp(logdata_ftp_proc)
            MsgBox("ftp処理 でエラー発生　ＬＯＧ確認をしてください" & ex.ToString)
        End Try

        ' The set count comes from the local file, whether or not the upload succeeded.
        Call zenteto_solid_cnt_calc(FTP_SEND_FILE, tle_cnt)
        Label8.Text = "zenteto_solidのＴＬＥデータ件数 " & Str(tle_cnt)

        logmake_sp(Label8.Text)

    End Sub

    Private Sub ＫＳＡＴＥＸＥのフォルダ設定ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ＫＳＡＴＥＸＥのフォルダ設定ToolStripMenuItem.Click

        ksatexec.ShowDialog()

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Call file_copy()

    End Sub
    Private Sub file_copy()

        Dim logdata_file_copy As String

        Label6.Text = "コピー処理　"

        logmake_sp(Label6.Text)

        Label4.Text = ""
        Try

            ' Overwrites the tracker's copy. ZENTETO_DIR falls back to the program folder when unset.
            File.Copy(FTP_SEND_FILE, ZENTETO_DIR + "\zenteto_solid.elm", True)
        Catch ex As Exception
            ' Leaving here before the date is stored keeps UP_DATE at the last successful copy;
            ' the error is not rethrown.
            logdata_file_copy = "copy処理  エラー[" & ex.ToString & "]"
            logmake_sp(logdata_file_copy)
            MsgBox("copy処理 でエラー発生　ＬＯＧ確認をしてください" & ex.ToString)
            Exit Sub
        End Try

        Label2.Text = "コピー完了"

        UP_DATE_YYMMDD = Now.ToString()
        Label5.Text = "前回コピー日付け　" & UP_DATE_YYMMDD

        SetINIValue(UP_DATE_YYMMDD, "YYMMDD", "UP_DATE", My.Application.Info.DirectoryPath + "\brilavio.ini")

        'zenteto_solid　tleデータ件数
        Call zenteto_solid_cnt_calc(FTP_SEND_FILE, tle_cnt)
        Label8.Text = "zenteto_solidのＴＬＥデータ件数 " & Str(tle_cnt)

        logdata_file_copy = Label2.Text + "　" + Label5.Text + "　" + Label8.Text
        logmake_sp(logdata_file_copy)

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click


        ' Timer1 and the menu stay off for the whole run, because tle_read pumps messages and a
        ' tick or a menu dialog could otherwise start in the middle. tle_download returns normally
        ' even after five failed attempts, so the later steps still run on the Tle.txt the last
        ' attempt wrote.
        Timer1.Enabled = False
        MenuStrip1.Enabled = False

        ' Each step reads the file the previous one wrote: Tle.txt, then BrilaVio.tle, then
        ' BrilaVio.mc1, then FTP_SEND_FILE, which is copied to ZENTETO_DIR and optionally
        ' uploaded.
        retry_cnt = 0

        ' A step that fails ends the run with a message, so the timer and menu are enabled again.
        Try
            ' Tleダウンロード　処理
            Call tle_download()
            'TLE整合対象データ抽出　処理
            Call tle_mathing()
            'TLE更新１  'tle-new.txt.txtをBrilaVio.tleに更新  処理
            Call tle_update()

            ' tle行数カウント
            Call zenteto_solid_cnt_calc(FTP_SEND_FILE, tle_cnt)
            ' Tle.txt行数表示
            Label8.Text = "zenteto_solidのＴＬＥデータ件数 " & Str(tle_cnt)
            Label8.Refresh()

            ' Copies FTP_SEND_FILE into ZENTETO_DIR. file_copy reports its own errors and does not
            ' rethrow them.
            Call file_copy()
            If FTP_AUTO_SEND = "1" Then
                Call ftp_proc()
                Label2.Text = "コピー完了" + vbCrLf + "ＦＴＰ完了"
            End If
        Catch ex As Exception
            logmake_sp("ＴＬＥダウンロード処理  エラー[" & ex.ToString & "]")
            MsgBox("ＴＬＥダウンロード処理 でエラー発生　ＬＯＧ確認をしてください" & ex.ToString)
        End Try

        ' Hides the progress bar that tle_download showed.
        ProgressBar1.Visible = False

        Timer1.Enabled = True
        MenuStrip1.Enabled = True

    End Sub

    Private Sub zenteto_solid_cnt_calc(ByVal file_name As String, ByRef tle_cnt As Integer)

        '  ファイル行数を求める。
        Dim linecnt As Integer
        ' Same floor of lines divided by 3 as tle_line_cnt_calc, but file_name is opened as given,
        ' so callers pass a full path such as FTP_SEND_FILE.
        linecnt = 0
        Dim line As String
        'tleデータは１社３行単位
        Dim tlefile As New System.IO.StreamReader(file_name, System.Text.Encoding.GetEncoding(932))
        Do While tlefile.Peek() > -1
            line = tlefile.ReadLine()
            linecnt += 1
        Loop
        tlefile.Close()
        tle_cnt = Int(linecnt / 3)

    End Sub

    Private Sub ヘルプToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ヘルプToolStripMenuItem.Click
        Dim helpf As String
        helpf = My.Application.Info.DirectoryPath + "\BRILAVIO.HLP"

        Help.ShowHelp(Me, helpf)

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Dim youbi, hi As String

        ' Both values use a fixed format, so comparing the strings follows the clock within one
        ' day.
        hi = Now.ToString("yyyy/MM/dd,HH:mm")
        youbi = Now.ToString("yyyy/MM/dd")
        ' Resets the interval to 30 seconds on each tick, so the scheduled time is checked about
        ' twice a minute.
        Timer1.Interval = 30000

        '自動実行時刻のチェック
        If EXEC_TIME = "" Then
            Exit Sub
        End If

        ' Both sides start with today's date. With EXEC_TIME '06:30', a tick at 06:29 compares
        ' '…,06:30' <= '…,06:29', which is false. From 06:30 on it is true for the rest of the
        ' day, and am_save_proc's date check limits the run to once a day. A one-digit hour such
        ' as '6:30' never compares at or below a clock value, so that run would never start.
        If youbi & "," & EXEC_TIME <= hi Then
            ' Disabled during the run so no tick can re-enter while the run pumps messages.
            ' Button6_Click also turns it back on when it finishes.
            Me.Timer1.Enabled = False

            am_save_proc()

            Me.Timer1.Enabled = True

        End If

    End Sub

    '----- 自動保存処理　開始----------------------------------------------------
    Private Sub am_save_proc()
        Dim logda As String, yday1, hmi1 As String

        yday1 = Now.ToString("yyyy/MM/dd")
        hmi1 = Now.ToString("HH:mm")
        logda = Now.ToString("yyyy/MM/dd,HH:mm")

        'データの保存処理
        Dim datas_data_save As String()

        ' EXEC_EXECDATE1 holds the 'yyyy/MM/dd,HH:mm' of the last scheduled run. When its date
        ' part equals today, the run has already happened and nothing is done.
        datas_data_save = Split(EXEC_EXECDATE1, ",")
        If datas_data_save(0) = yday1 Then

        Else
            logmake_sp("am_save_proc処理　データの保存開始")
            ' PerformClick runs Button6_Click before returning. The date below is stored
            ' afterwards even if a step failed inside, so a failed run is not repeated the same
            ' day.
            Button6.PerformClick()
            EXEC_EXECDATE1 = logda

            SetINIValue(EXEC_EXECDATE1, "EXECDATE1", "EXEC", My.Application.Info.DirectoryPath + "\brilavio.ini")
            Label10.Text = "自動実行完了時刻：" & logda
            logmake_sp("am_save_proc処理　データの保存終了")

        End If

    End Sub


End Class

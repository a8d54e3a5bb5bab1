''' <summary>
''' Keeps a list of satellites, each with a number, a designator and a name, in DataGridView1,
''' loaded from and saved back to BrilaVio.csv. A second list is read from ZENTETO.ELM into
''' DataGridView2, and tle_match1 merges the two sorted grids into one file. Both grids are kept in
''' RowComparer order because the merge walks them in step and relies on that order. alt_sw is set
''' by each edit and cleared by a save. The closing handler reads it to decide whether to ask before
''' the form closes.
''' </summary>
Public Class tle_setup
    Dim c_inx As Double
    ''' <summary>
    ''' Row index of the last clicked cell. It is -1 after a header click; Button2 reads it only
    ''' while eisei_sel_sw is 1.
    ''' </summary>
    Dim l_inx As Integer
    ''' <summary>
    ''' Set to 1 by a click on a row's cell, and back to 0 by a click on a column header or after a
    ''' delete prompt. Button2 does nothing while it is 0.
    ''' </summary>
    Dim eisei_sel_sw As Integer = 0
    ''' <summary>
    ''' 1 after an add or a delete prompt, and 0 after loading or saving. tle_setup_FormClosing asks
    ''' for confirmation only while it is 1.
    ''' </summary>
    Dim alt_sw As Integer = 0

    ''' <summary>
    ''' Runs for every close, including Button3's. Answering No sets e.Cancel, which keeps the form
    ''' open with its edits. Answering Yes closes without writing BrilaVio.csv.
    ''' </summary>
    Private Sub tle_setup_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If alt_sw = 1 Then
            Dim res As Integer
            res = MsgBox(" 変更がありますが、中止しますか？", MsgBoxStyle.YesNo)
            If res = vbNo Then
                e.Cancel = True
            Else

            End If
        Else

        End If
    End Sub

    ''' <summary>
    ''' With AllowUserToAddRows off, neither grid has the blank new-row placeholder. RowCount
    ''' therefore equals the number of data rows, which the RowCount - 1 indexing and the merge's
    ''' end tests depend on.
    ''' </summary>
    Private Sub tle_setup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call logmake_sp("ＴＬＥ情報セットアップ開始")

        Dim grid As DataGridView = DataGridView1
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.AllowUserToResizeRows = False
        grid.AllowUserToResizeColumns = False
        grid = Nothing

        grid = DataGridView2
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.AllowUserToResizeRows = False
        grid.AllowUserToResizeColumns = False
        grid = Nothing

        ' The flags are reset after loading, so the freshly read list counts as unchanged.
        Call BrilaVio_info_dgv()
        eisei_sel_sw = 0
        alt_sw = 0

    End Sub

    ''' <summary>
    ''' Splits each line at commas. The first five characters of the first field are the number, the
    ''' rest of that field is the designator, and the second field is the name. For example,
    ''' "1234501001A,SAT" gives "12345", "01001A" and "SAT". Rows stay in file order, and Button4
    ''' and tle_match1 write the file in sorted order.
    ''' </summary>
    Private Sub BrilaVio_info_dgv()
        Dim col As Integer = 0
        Dim line As Integer
        line = 0
        Dim lastline As String
        Dim moji() As String

        ' Code page 932 is the Shift_JIS encoding that Button4 and tle_match1 name when they write
        ' this file.
        Dim sr As New System.IO.StreamReader( _
        My.Application.Info.DirectoryPath + "\BrilaVio.csv", _
        System.Text.Encoding.GetEncoding(932))

        ' Clearing first keeps a reload from appending to rows already shown.
        DataGridView1.Rows.Clear()
        While sr.Peek() > -1
            lastline = sr.ReadLine()
            moji = Split(lastline, ",")

            DataGridView1.Rows.Add()
            line = DataGridView1.RowCount - 1
            DataGridView1.Item(0, line).Value = Mid(moji(0), 1, 5)
            DataGridView1.Item(1, line).Value = Mid(moji(0), 6)
            DataGridView1.Item(2, line).Value = moji(1)
            line = line + 1

            col = col + 1
        End While

        sr.Close()

        ' Shows the number of lines read from the CSV. ZENTETO_elm_info_dgv and tle_match1 later
        ' overwrite this label with their own counts.
        Label5.Text = Str(col)
    End Sub

    ''' <summary>
    ''' A click on a column header reports RowIndex -1. The flag is then cleared so that Button2
    ''' does not try to delete row -1.
    ''' </summary>
    Private Sub DataGridView1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        c_inx = e.ColumnIndex
        l_inx = e.RowIndex
        eisei_sel_sw = If(e.RowIndex < 0, 0, 1)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim line As Integer = 0
        Dim moji As String
        If TextBox1.Text = "" Then
            MsgBox("衛星番号がセットされていません")
            Exit Sub
        End If
        If TextBox2.Text = "" Then
            MsgBox("国際識別がセットされていません")
            Exit Sub
        End If
        If TextBox3.Text = "" Then
            MsgBox("衛星の名称がセットされていません")
            Exit Sub
        End If

        ' A row counts as a duplicate only when all three trimmed values match. The same number
        ' with a different name is added as a new row.
        For line = 0 To DataGridView1.Rows.Count - 1
            If TextBox1.Text.Trim = DataGridView1.Item(0, line).Value And TextBox2.Text.Trim = DataGridView1.Item(1, line).Value And TextBox3.Text.Trim = DataGridView1.Item(2, line).Value Then
                MsgBox(TextBox3.Text.Trim & " は、すでに登録されています。")
                Exit Sub
            End If
        Next

        DataGridView1.Rows.Add()
        line = DataGridView1.RowCount - 1
        DataGridView1.Item(0, line).Value = TextBox1.Text.Trim
        DataGridView1.Item(1, line).Value = TextBox2.Text.Trim
        DataGridView1.Item(2, line).Value = TextBox3.Text.Trim

        ' The log text uses the boxes' untrimmed contents, while the grid holds the trimmed ones.
        moji = "衛星情報　" & TextBox1.Text & "   " & TextBox2.Text & "   " & TextBox3.Text & " が追加されました。"
        Call logmake_sp(moji)

        ' line is the new row's index, so adding 1 gives the row count, shown in Label5.
        line = line + 1
        Label5.Text = Str(line)
        alt_sw = 1

        ' Sorting moves the new row to its key position, which keeps the order that tle_match1
        ' needs.
        DataGridView1.Sort(New RowComparer(SortOrder.Ascending))

    End Sub

    ''' <summary>
    ''' Removes the row last clicked, after a Yes/No prompt. Both answers are logged, clear the
    ''' selection flag and set alt_sw, so even a declined delete makes closing ask for confirmation.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim res As Integer = 0
        Dim moji As String

        If eisei_sel_sw <> 0 Then
            ' l_inx is the row from the last CellClick.
            res = MsgBox("衛星情報　" & Me.DataGridView1.Item(0, l_inx).Value & "  " & Me.DataGridView1.Item(1, l_inx).Value & "  " & Me.DataGridView1.Item(2, l_inx).Value & "  を削除しますか？", MsgBoxStyle.YesNo)
            If res = vbYes Then
                ' The message is built before RemoveAt because afterwards l_inx points at the
                ' following row.
                moji = "衛星情報　" & Me.DataGridView1.Item(0, l_inx).Value & "  " & Me.DataGridView1.Item(1, l_inx).Value & "  " & Me.DataGridView1.Item(2, l_inx).Value & "  を削除しました"
                Me.DataGridView1.Rows.RemoveAt(l_inx)
                Call logmake_sp(moji)

            Else 'Noの場合
                moji = "衛星情報　" & Me.DataGridView1.Item(0, l_inx).Value & "  " & Me.DataGridView1.Item(1, l_inx).Value & "  " & Me.DataGridView1.Item(2, l_inx).Value & "  の削除は中止しました"
                Call logmake_sp(moji)

            End If
            eisei_sel_sw = 0
            alt_sw = 1
        End If

        ' Runs whether or not a row was selected, so no highlighted row remains after the button.
        DataGridView1.ClearSelection()

    End Sub

    ''' <summary>
    ''' Me.Close goes through tle_setup_FormClosing, which may still keep the form open.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call logmake_sp("中止ボタン押下")
        Me.Close()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        ' A column header click sorts the grid by that column, so the key order is restored first.
        DataGridView1.Sort(New RowComparer(SortOrder.Ascending))
        ' False means the file is overwritten rather than appended to.
        Dim soc As New System.IO.StreamWriter( _
        My.Application.Info.DirectoryPath + "\BrilaVio.csv", _
        False, System.Text.Encoding.GetEncoding("shift_jis"))

        Dim wrt As String
        Dim rows_idx As Integer

        For rows_idx = 0 To DataGridView1.Rows.Count - 1
            ' The number and designator are written without a comma between them, which is the
            ' layout BrilaVio_info_dgv splits back apart.
            wrt = DataGridView1.Item(0, rows_idx).Value & _
                  DataGridView1.Item(1, rows_idx).Value & "," & _
                  DataGridView1.Item(2, rows_idx).Value & vbCrLf
            soc.Write(wrt)
        Next

        soc.Close()

        ' The grid now matches the file, so closing no longer prompts.
        alt_sw = 0
        Call logmake_sp("BrilaVio.csv　を作成しました")
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Call ZENTETO_elm_info_dgv()
    End Sub

    Private Sub ZENTETO_elm_info_dgv()

        Dim col As Integer = 0
        Dim line As Integer
        line = 0

        Call logmake_sp("zenteto.elm から衛星情報を作成します　ファイル＝" & ZENTETO_DIR & "\ZENTETO.ELM")
        Dim sr As New System.IO.StreamReader( _
        ZENTETO_DIR & "\ZENTETO.ELM", _
        System.Text.Encoding.GetEncoding(932))
        Dim l_moji As String
        Dim l_moji_n As String
        Dim l_moji_k As String

        DataGridView2.Rows.Clear()
        While sr.Peek() > -1
            l_moji = sr.ReadLine
            ' Reading stops as soon as the stream is at its end, so an incomplete last record is
            ' not added.
            If sr.Peek() = -1 Then Exit While
            l_moji_n = sr.ReadLine
            If sr.Peek() = -1 Then Exit While
            l_moji_k = sr.ReadLine

            DataGridView2.Rows.Add()
            line = DataGridView2.RowCount - 1
            DataGridView2.Item(0, line).Value = Mid(l_moji_n, 3, 5)
            ' Only the designator and name are trimmed; the number keeps its five characters as
            ' read.
            DataGridView2.Item(1, line).Value = Trim(Mid(l_moji_n, 10, 8))
            DataGridView2.Item(2, line).Value = Trim(l_moji)
            line = line + 1

            col = col + 1
        End While


        sr.Close()

        Label5.Text = Str(col)

        ' Uses the same comparer as DataGridView1, so tle_match1 can step through both grids in
        ' one order.
        DataGridView2.Sort(New RowComparer(SortOrder.Ascending))

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' This replaces BrilaVio.csv, the file DataGridView1 was loaded from. DataGridView1 itself
        ' keeps its rows, and alt_sw is left unchanged.
        Call tle_match1("BrilaVio.csv")

    End Sub

    ''' <summary>
    ''' Merges the two sorted grids into out_file, writing each distinct key once. The key for
    ''' comparison is the number, designator and name joined together. When one grid runs out, its
    ''' key becomes "9999999999999", so the other grid's remaining rows are always the smaller key.
    ''' Three counts are kept: rows only in DataGridView1, rows in both, and rows only in
    ''' DataGridView2. For example, keys A and C on one side and B and C on the other write A, B and
    ''' C and count 1, 1 and 1.
    ''' </summary>
    Private Sub tle_match1(ByVal out_file As String)

        Dim line_zenteto As Integer = 0
        Dim line_m As Integer = 0
        Dim line_only As Integer = 0

        Dim l_moji1 As String = "0000000000000" 'DataGridView1(BrilaVio.csv) の文字列
        Dim l_moji2 As String = "0000000000000" 'DataGridView2(ZENTETO.ELM) の文字列

        Dim line_zenteto_check As Integer = 0 'DataGridView1のグリッドカウンター
        Dim line_m_check As Integer = 0    'DataGridView2のグリッドカウンター


        ' An empty grid starts at the end key, so it adds nothing to the output.
        If DataGridView1.RowCount - 1 < line_zenteto_check Then
            l_moji1 = "9999999999999"
        Else
            l_moji1 = DataGridView1.Item(0, line_zenteto_check).Value & DataGridView1.Item(1, line_zenteto_check).Value & DataGridView1.Item(2, line_zenteto_check).Value
        End If

        If DataGridView2.RowCount - 1 < line_m_check Then
            l_moji2 = "9999999999999"
        Else
            l_moji2 = DataGridView2.Item(0, line_m_check).Value & DataGridView2.Item(1, line_m_check).Value & DataGridView2.Item(2, line_m_check).Value
        End If

        ' 出力ファイルを開く
        Dim wrt As New System.IO.StreamWriter(My.Application.Info.DirectoryPath + "\" & out_file, _
                                              False, System.Text.Encoding.GetEncoding("shift_jis"))

        Dim line As String


        ' The loop ends only when both grids have reached the end key.
        While l_moji1 < "9999999999999" Or l_moji2 < "9999999999999"

            ' The DataGridView2 key is smaller, so that row exists only there. Only DataGridView2
            ' advances.
            If l_moji1 > l_moji2 Then

                line = DataGridView2.Item(0, line_m_check).Value & DataGridView2.Item(1, line_m_check).Value & "," & _
                       DataGridView2.Item(2, line_m_check).Value & vbCrLf

                wrt.Write(line)
                line_only = line_only + 1
                line_m_check = line_m_check + 1

                If DataGridView2.RowCount - 1 < line_m_check Then
                    l_moji2 = "9999999999999"
                Else
                    l_moji2 = DataGridView2.Item(0, line_m_check).Value & DataGridView2.Item(1, line_m_check).Value & DataGridView2.Item(2, line_m_check).Value
                End If

            ElseIf l_moji1 = l_moji2 Then

                ' The keys are equal. The row is written once, from DataGridView1, and both grids
                ' advance.
                line = DataGridView1.Item(0, line_zenteto_check).Value & DataGridView1.Item(1, line_zenteto_check).Value & "," & _
                       DataGridView1.Item(2, line_zenteto_check).Value & vbCrLf

                wrt.Write(line)
                line_m = line_m + 1
                line_zenteto_check = line_zenteto_check + 1

                If DataGridView1.RowCount - 1 < line_zenteto_check Then
                    l_moji1 = "9999999999999"
                Else
                    l_moji1 = DataGridView1.Item(0, line_zenteto_check).Value & DataGridView1.Item(1, line_zenteto_check).Value & DataGridView1.Item(2, line_zenteto_check).Value
                End If

                line_m_check = line_m_check + 1

                If DataGridView2.RowCount - 1 < line_m_check Then
                    l_moji2 = "9999999999999"
                Else
                    l_moji2 = DataGridView2.Item(0, line_m_check).Value & DataGridView2.Item(1, line_m_check).Value & DataGridView2.Item(2, line_m_check).Value
                End If

            ElseIf l_moji1 < l_moji2 Then

                ' The DataGridView1 key is smaller, so that row exists only there. Only
                ' DataGridView1 advances.
                line = DataGridView1.Item(0, line_zenteto_check).Value & DataGridView1.Item(1, line_zenteto_check).Value & "," & _
                       DataGridView1.Item(2, line_zenteto_check).Value & vbCrLf


                wrt.Write(line)
                line_zenteto = line_zenteto + 1
                line_zenteto_check = line_zenteto_check + 1

                If DataGridView1.RowCount - 1 < line_zenteto_check Then
                    l_moji1 = "9999999999999"
                Else
                    l_moji1 = DataGridView1.Item(0, line_zenteto_check).Value & DataGridView1.Item(1, line_zenteto_check).Value & DataGridView1.Item(2, line_zenteto_check).Value
                End If


            End If

        End While


        wrt.Close()

        ' Str puts a leading space before each non-negative count.
        Label5.Text = Str(line_zenteto) & "     " & Str(line_m) & "     " & Str(line_only)

        Call logmake_sp("tle_match1処理 " & Label5.Text)

    End Sub

    ''' <summary>
    ''' Draws the 1-based row number in the row header, right-aligned and inset 2 pixels. It uses
    ''' the grid's font when the row style has none.
    ''' </summary>
    Private Sub DataGridView1_RowPostPaint(ByVal sender As Object, _
                                          ByVal e As DataGridViewRowPostPaintEventArgs) Handles DataGridView1.RowPostPaint
        Dim dg As DataGridView = CType(sender, DataGridView)
        With dg
            If (.RowHeadersVisible() AndAlso .Rows(e.RowIndex).Visible) Then
                Dim bounds As New Rectangle( _
                    e.RowBounds.Left, e.RowBounds.Top, .RowHeadersWidth, e.RowBounds.Height)
                bounds.Inflate(-2, -2)
                TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), _
                                      If(e.InheritedRowStyle.Font, .Font), bounds, e.InheritedRowStyle.ForeColor, _
                                      TextFormatFlags.Right Or TextFormatFlags.VerticalCenter)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Draws DataGridView2's 1-based row numbers in the same way.
    ''' </summary>
    Private Sub DataGridView2_RowPostPaint(ByVal sender As Object, _
                                        ByVal e As DataGridViewRowPostPaintEventArgs) Handles DataGridView2.RowPostPaint
        Dim dg As DataGridView = CType(sender, DataGridView)
        With dg
            If (.RowHeadersVisible() AndAlso .Rows(e.RowIndex).Visible) Then
                Dim bounds As New Rectangle( _
                    e.RowBounds.Left, e.RowBounds.Top, .RowHeadersWidth, e.RowBounds.Height)
                bounds.Inflate(-2, -2)
                TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), _
                                      If(e.InheritedRowStyle.Font, .Font), bounds, e.InheritedRowStyle.ForeColor, _
                                      TextFormatFlags.Right Or TextFormatFlags.VerticalCenter)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Passed to DataGridView.Sort, which calls Compare on pairs of whole rows.
    ''' </summary>
    Private Class RowComparer
        Implements IComparer

        'sortOrderModifier: 1が昇順、-1が降順
        Private sortOrderModifier As Integer = 1

        ''' <summary>
        ''' Descending flips the sign of every result. Any other SortOrder value leaves the modifier
        ''' at 1, which sorts ascending.
        ''' </summary>
        Public Sub New(ByVal sortOrder As SortOrder)
            If (sortOrder = SortOrder.Descending) Then
                sortOrderModifier = -1
            ElseIf (sortOrder = SortOrder.Ascending) Then
                sortOrderModifier = 1
            End If
        End Sub

        ''' <summary>
        ''' Rows are ordered by number, then by designator, then by name. Each field is compared by
        ''' character code, as the merges compare keys, so "10000" sorts before "9999".
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
            Implements IComparer.Compare
            Dim dgRow1 As DataGridViewRow = DirectCast(x, DataGridViewRow)
            Dim dgRow2 As DataGridViewRow = DirectCast(y, DataGridViewRow)

            '並べ替えるためのテキストの取得
            Dim sortValue1 As String = dgRow1.Cells(0).Value.ToString()
            Dim sortValue2 As String = dgRow2.Cells(0).Value.ToString()

            Dim result As Integer
            result = String.CompareOrdinal(sortValue1, sortValue2)

            If result = 0 Then
                sortValue1 = dgRow1.Cells(1).Value.ToString()
                sortValue2 = dgRow2.Cells(1).Value.ToString()
                result = String.CompareOrdinal(sortValue1, sortValue2)
            End If
            If result = 0 Then
                sortValue1 = dgRow1.Cells(2).Value.ToString()
                sortValue2 = dgRow2.Cells(2).Value.ToString()
                result = String.CompareOrdinal(sortValue1, sortValue2)
            End If
            '結果を返す
            Return result * sortOrderModifier
        End Function
    End Class

End Class

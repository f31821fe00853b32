' Search form for book records that tidies and limits the third criterion box according to the
' item picked in its combo box, moves focus between the three criterion rows on Enter, and reloads
' results through Set_SQL into tblSearch and Grid_Search with a caption showing position and
' count. Input handling converts full-width text to half-width and caps the Shift_JIS byte count
' per item. Helper queries for the book tables, loan table and detail table share the form-level
' oConn, oCommand and oDataReader. Each query opens the shared connection and closes it again, so
' calls must run one after another.
Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

    Private Sub txt_start3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_start3.Validated
        ' Each case may convert to half-width, check the format, then enforce a Shift_JIS byte
        ' limit for that item. An item name not listed here leaves the text unchanged.
        Select Case cob_item3.Text
            Case "登録番号"
                ' IsHalf returns False for an empty string as well, so StrConv also runs on an
                ' empty box, which stays empty.
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start3.Text) > 0 Then
                    ' After the message the focus goes back to the box, but the handler does not
                    ' stop, so the byte cut below still runs on the bad text.
                    If Not IsNumeric(txt_start3.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                '■バイト数の制限は10桁
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' The limit counts bytes, not characters; a full-width character takes two
                ' Shift_JIS bytes. Over 9 bytes, only the first 10 bytes are decoded back, e.g.
                ' "1234567890123" (13 bytes) becomes "1234567890", and text of exactly 10 bytes
                ' comes back unchanged.
                If enc.GetByteCount(txt_start3.Text) > 9 Then
                    txt_start3.Text = New String(enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 10))
                    ' Puts the caret after the last character once the text has been replaced.
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "受入日", "除籍日", "不明日"
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start3.Text) > 0 Then
                    ' IsDate runs only after the width conversion, so full-width digits typed
                    ' through the IME are judged in their half-width form.
                    If IsDate(txt_start3.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                '■バイト数の制限は10桁
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(txt_start3.Text) > 9 Then
                    txt_start3.Text = New String(enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 10))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "書名", "副書名", "叢書名", "著者名"
                '■バイト数の制限は255桁
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(txt_start3.Text) > 254 Then
                    ' For these four items the cut is passed to MC.Str.CutByBytes with a limit of
                    ' 255, matching the threshold of more than 254 bytes.
                    txt_start3.Text = MC.Str.CutByBytes(txt_start3.Text, 255)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                ' The IME is switched to katakana for reading items. The text is converted to
                ' katakana and then narrowed, e.g. full-width "あ" becomes "ア" and then half-width
                ' "ｱ", which is one byte each.
                txt_start3.ImeMode = Windows.Forms.ImeMode.Katakana
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Katakana)
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If

                '■バイト数の制限は255桁
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = New String(enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 255))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "出版年"
                ' Conversion and number check run only on non-empty text; an empty box skips both
                ' and only meets the byte limit.
                If Len(txt_start3.Text) > 0 Then
                    If IsHalf(txt_start3.Text) = False Then
                        txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                    End If
                    If Not IsNumeric(txt_start3.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                '■バイト数の制限は4桁
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Anything over 3 bytes is cut back to the first 4 bytes, e.g. "20201" becomes
                ' "2020".
                If enc.GetByteCount(txt_start3.Text) > 3 Then
                    txt_start3.Text = New String(enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 4))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "頁数"
                If Len(txt_start3.Text) > 0 Then
                    ' No width conversion runs in this case, so the text goes to IsNumeric just as
                    ' it was typed.
                    If Not IsNumeric(txt_start3.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                '■バイト数の制限は50桁
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(txt_start3.Text) > 49 Then
                    txt_start3.Text = New String(enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 50))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "大きさ"
                '■バイト数の制限は50桁
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(txt_start3.Text) > 49 Then
                    txt_start3.Text = New String(enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 50))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "本体価格", "受入金額"
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start3.Text) > 0 Then
                    If Not IsNumeric(txt_start3.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                '■バイト数の制限は7桁
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Over 6 bytes the first 7 bytes are kept, e.g. "12345678" becomes "1234567".
                If enc.GetByteCount(txt_start3.Text) > 6 Then
                    txt_start3.Text = New String(enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 7))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "ISBN"
                '■バイト数の制限は15桁
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(txt_start3.Text) > 14 Then
                    txt_start3.Text = New String(enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 15))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "MARC_NO"
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If
                '■バイト数の制限は255桁
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = New String(enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 255))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "内容", "件名"
                '■バイト数の制限は499桁
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Threshold and limit are both 499 here, so text of exactly 499 bytes is left
                ' alone and only longer text goes to MC.Str.CutByBytes.
                If enc.GetByteCount(txt_start3.Text) > 499 Then
                    txt_start3.Text = MC.Str.CutByBytes(txt_start3.Text, 499)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "備考", "付記"
                '■バイト数の制限は50桁
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(txt_start3.Text) > 49 Then
                    txt_start3.Text = New String(enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 50))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "除籍番号"
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start3.Text) > 0 Then
                    If Not IsNumeric(txt_start3.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                '■バイト数の制限は8桁
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Over 7 bytes the first 8 bytes are kept, e.g. "123456789" becomes "12345678".
                If enc.GetByteCount(txt_start3.Text) > 7 Then
                    txt_start3.Text = New String(enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 8))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                '■バイト数の制限は255桁
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = New String(enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 255))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "未点検回数"
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start3.Text) > 0 Then
                    If Not IsNumeric(txt_start3.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                '■バイト数の制限は7桁
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Same check and 7-byte cut as the price items above.
                If enc.GetByteCount(txt_start3.Text) > 6 Then
                    txt_start3.Text = New String(enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 7))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
        End Select
    End Sub

    '半角チェック
    Private Function IsHalf(ByVal Value As String) As Boolean
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
        Dim i As Long
        ' Exit Function returns the Boolean default, so an empty string counts as not half-width.
        If Len(Value) = 0 Then
            Exit Function
        End If
        For i = 1 To Len(Value)
            ' Mid is 1-based; any character that encodes to two Shift_JIS bytes makes the whole
            ' string fail, e.g. "AB" gives True while "Aあ" returns False at i = 2.
            If enc.GetByteCount(Mid(Value, i, 1)) = 2 Then
                Return False
            End If
        Next i
        Return True
    End Function

    '全角チェック
    Private Function IsFull(ByVal Value As String) As Boolean
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
        Dim i As Long
        ' As in IsHalf, an empty string returns the default False.
        If Len(Value) = 0 Then
            Exit Function
        End If
        For i = 1 To Len(Value)
            ' Any one-byte character fails the check, e.g. "あA" returns False at i = 2.
            If enc.GetByteCount(Mid(Value, i, 1)) = 1 Then
                Return False
            End If
        Next i
        Return True
    End Function

    '並べ替えをする
    Private Sub Narabikae()
        ' Sorting reloads the results by running the whole search again.
        Call Set_SQL()
    End Sub

    Private Sub frm_14_Search_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Enter acts like Tab: SelectNextControl moves forward through tab stops, nested controls
        ' included, and wraps at the end. Setting Handled keeps the Enter key from reaching the
        ' control.
        If e.KeyChar = Chr(Keys.Enter) Then
            Call Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub but_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The wait cursor stays until the reload and caption update at the end have finished.
        Cursor = Cursors.WaitCursor
        tblSearch.Clear()
        txt_start1.Text = ""
        txt_start2.Text = " "
        txt_start3.Text = ""
        cob_start1.Text = ""
        cob_start2.Text = ""
        cob_start3.Text = ""
        cob_item1.Text = ""
        cob_item2.Text = ""
        cob_item3.Text = ""
        txt_Date1.Text = ""
        txt_Date3.Text = ""
        txt_Date5.Text = ""
        ' All input boxes are hidden, so none shows until an item is chosen again.
        txt_start1.Visible = False
        txt_start2.Visible = False
        txt_start3.Visible = False
        cob_start1.Visible = False
        cob_start2.Visible = False
        cob_start3.Visible = False
        txt_Date1.Visible = False
        txt_Date3.Visible = False
        txt_Date5.Visible = False
        ' With every criterion blank, Set_SQL reloads tblSearch before the grid caption is worked
        ' out.
        Call Set_SQL()
        ' An empty result gets a fixed caption, because the position and count code below reads a
        ' row from tblSearch.
        If tblSearch.Rows.Count = 0 Then
            Grid_Search.CaptionText = "蔵書数　-　[未登録]"
        Else
            ' The first row is selected, its row number read back and stored in lastRow for later
            ' caption and row lookups.
            Grid_Search.Select(0)
            Dim index_No As Int32 = Grid_Search.CurrentCell.RowNumber
            Grid_Search.Select(index_No)
            lastRow = index_No
            ' e.g. row 0 of 1234 rows gives "[ 1 / 1,234 ]" followed by the first column of that
            ' row.
            Grid_Search.CaptionText = "蔵書数　-　[ " & Format(Grid_Search.CurrentCell.RowNumber + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & tblSearch.Rows(lastRow).Item(0)
        End If
        Cursor = Cursors.Arrow
    End Sub

    Private Sub cob_item1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cob_item1.KeyDown
        ' Enter goes to whichever input is visible for row 1, the text box first. If neither is
        ' visible, Enter is not marked handled.
        If e.KeyCode = Keys.Enter Then
            If txt_start1.Visible = True Then
                txt_start1.Focus()
                e.Handled = True
            Else
                If cob_start1.Visible = True Then
                    cob_start1.Focus()
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub cob_item2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cob_item2.KeyDown
        If e.KeyCode = Keys.Enter Then
            If txt_start2.Visible = True Then
                txt_start2.Focus()
                e.Handled = True
            Else
                If cob_start2.Visible = True Then
                    cob_start2.Focus()
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub cob_item3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cob_item3.KeyDown
        If e.KeyCode = Keys.Enter Then
            If txt_start3.Visible = True Then
                txt_start3.Focus()
                e.Handled = True
            Else
                If cob_start3.Visible = True Then
                    cob_start3.Focus()
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub cob_start1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cob_start1.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter in a value combo jumps to the next row's item combo: 1 to 2, 2 to 3, and 3
            ' back to 1.
            cob_item2.Focus()
            e.Handled = True
        End If
    End Sub

    Private Sub cob_start2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cob_start2.KeyDown
        If e.KeyCode = Keys.Enter Then
            cob_item3.Focus()
            e.Handled = True
        End If
    End Sub

    Private Sub cob_start3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cob_start3.KeyDown
        If e.KeyCode = Keys.Enter Then
            cob_item1.Focus()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True when Ｔ＿図書詳細 has a row with this ID and 帯出禁止フラグ = 1, and False when there is no
    ''' such row or the query fails.
    ''' </summary>
    Private Function Kintai(ByVal IN_BOOK_ID As Double) As Boolean
        Dim SQL As String
        SQL = "SELECT ID, "
        SQL = SQL & "帯出禁止フラグ "
        SQL = SQL & "FROM Ｔ＿図書詳細 "
        SQL = SQL & "WHERE 帯出禁止フラグ = 1 AND "
        ' The ID is joined into the SQL text as a number, not passed as a parameter.
        SQL = SQL & "ID = " & IN_BOOK_ID
        Try
            ' The connection string is set on the shared connection each time; the Finally block
            ' of every helper closes it, so it is closed again before the next call.
            oConn.ConnectionString = Connection

            oCommand.Connection = oConn
            oCommand.CommandText = SQL
            oConn.Open()

            oDataReader = oCommand.ExecuteReader()
            ' HasRows alone decides the result; no field values are read.
            If oDataReader.HasRows Then
                Return True
            Else
                oDataReader.Read()
                Return False
            End If
        Catch ex As Exception
            If oDataReader Is Nothing = False Then
                oDataReader.Close()
            End If

            If oConn Is Nothing = False Then
                oConn.Close()

            End If
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
            Return False
        Finally
            If oDataReader Is Nothing = False Then
                oDataReader.Close()
            End If

            If oConn Is Nothing = False Then
                oConn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Looks up the ID of the book with this 登録番号 whose 除籍フラグ and 不明図書フラグ are both 0.
    ''' </summary>
    Private Function ID_Syousai(ByVal BookCode As Integer) As Integer
        Dim SQL As String
        SQL = "SELECT  Ｔ＿図書.登録番号, Ｔ＿図書.ID "
        SQL = SQL & "FROM Ｔ＿図書 "
        SQL = SQL & "WHERE Ｔ＿図書.登録番号=" & BookCode & " "
        SQL = SQL & "AND Ｔ＿図書.除籍フラグ=0 "
        SQL = SQL & "AND Ｔ＿図書.不明図書フラグ=0"
        Try
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = SQL
            oConn.Open()

            oDataReader = oCommand.ExecuteReader()
            If Not oDataReader.HasRows Then
                ' 0 means no such book or, from Catch, a failed query; callers get no other
                ' signal.
                Return 0

            Else
                oDataReader.Read()
                ' If several rows match, only the first one read supplies the ID.
                Return CInt(oDataReader("ID"))
            End If
        Catch ex As Exception
            If oDataReader Is Nothing = False Then
                oDataReader.Close()
            End If

            If oConn Is Nothing = False Then
                oConn.Close()
            End If
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
            Return 0
        Finally
            If oDataReader Is Nothing = False Then
                oDataReader.Close()
            End If

            If oConn Is Nothing = False Then
                oConn.Close()
            End If
        End Try
    End Function

    Private Function Kasidasi_Count(ByVal BookCode As Integer) As Integer
        Dim SQL As String
        SQL = "SELECT Count(T＿貸出.登録番号) AS 登録番号のカウント "
        SQL = SQL & "FROM T＿貸出 INNER JOIN Ｔ＿図書 ON T＿貸出.登録番号 = Ｔ＿図書.登録番号 "
        ' ID_Syousai runs while this string is being built, before this method sets up oConn. It
        ' opens and closes the same shared connection and reader, so it must finish first.
        SQL = SQL & "WHERE Ｔ＿図書.ID=" & ID_Syousai(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(0)) & " "
        SQL = SQL & "AND Ｔ＿図書.除籍フラグ=0 AND Ｔ＿図書.不明図書フラグ=0 AND T＿貸出.貸出中フラグ=1"
        Try
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = SQL
            oConn.Open()

            oDataReader = oCommand.ExecuteReader()
            ' A COUNT query returns one row even when nothing matches, so a count of 0 is normally
            ' read below.
            If Not oDataReader.HasRows Then
                Return 0

            Else
                oDataReader.Read()
                ' Counts loan rows with 貸出中フラグ = 1 that join to the current grid row's book,
                ' limited to books whose 除籍フラグ and 不明図書フラグ are 0.
                Return CInt(oDataReader("登録番号のカウント"))
            End If
        Catch ex As Exception
            If oDataReader Is Nothing = False Then
                oDataReader.Close()
            End If

            If oConn Is Nothing = False Then
                oConn.Close()
            End If
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
            Return 0
        Finally
            If oDataReader Is Nothing = False Then
                oDataReader.Close()
            End If

            If oConn Is Nothing = False Then
                oConn.Close()
            End If
        End Try
    End Function

    Private Function Count(ByVal BookCode As Integer) As Integer
        Dim SQL As String
        SQL = "SELECT Count(Ｔ＿図書.登録番号) AS 登録番号のカウント "
        SQL = SQL & "FROM Ｔ＿図書 "
        ' The ID again comes from the first column of the grid's current row, passed through
        ' ID_Syousai.
        SQL = SQL & "WHERE Ｔ＿図書.ID=" & ID_Syousai(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(0)) & " "
        SQL = SQL & "AND Ｔ＿図書.除籍フラグ=0 "
        SQL = SQL & "AND Ｔ＿図書.不明図書フラグ=0 "
        Try
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = SQL
            oConn.Open()

            oDataReader = oCommand.ExecuteReader()
            If Not oDataReader.HasRows Then
                ' -1 marks no row or a failure, which callers can tell apart from a real count of
                ' 0.
                Return -1

            Else
                oDataReader.Read()
                Return CInt(oDataReader("登録番号のカウント"))
            End If
        Catch ex As Exception
            If oDataReader Is Nothing = False Then
                oDataReader.Close()
            End If

            If oConn Is Nothing = False Then
                oConn.Close()
            End If
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
            Return -1
        Finally
            If oDataReader Is Nothing = False Then
                oDataReader.Close()
            End If

            If oConn Is Nothing = False Then
                oConn.Close()
            End If
        End Try
    End Function

    Private Sub Grid_Search_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grid_Search.MouseUp
    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Cursor = Cursors.WaitCursor
        ' Reloads the results with the current criteria.
        Call Me.Set_SQL()
        If tblSearch.Rows.Count = 0 Then
            Grid_Search.CaptionText = "蔵書数　-　[未登録]"
        Else
            ' The row current before the reload is selected again and stored in lastRow, and the
            ' caption is built as in the clear handler.
            Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
            Dim index_No As Int32 = Grid_Search.CurrentCell.RowNumber
            Grid_Search.Select(index_No)
            lastRow = index_No
            Grid_Search.CaptionText = "蔵書数　-　[ " & Format(Grid_Search.CurrentCell.RowNumber + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & tblSearch.Rows(lastRow).Item(0)

        End If

        Cursor = Cursors.Arrow

    End Sub


End Class

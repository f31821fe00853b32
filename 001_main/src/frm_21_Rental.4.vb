Imports System.Data.SqlClient
Imports VBReport7
Imports VBReport7.Viewer                    'プレビュー用
Imports VBReport7.Document
Imports VBReport7.Xls.Report

#Const DEBUG = 1

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Decides whether Kyukan is a holiday under a fixed set of month and day rules, and returns
    ''' True or False. The result is set by assigning to the function name. Any path that assigns
    ''' nothing returns False, the Boolean default. The year gates each rule, so the same month and
    ''' day can give a different answer in different years.
    ''' </summary>
    Private Function CreateSyukujitu(ByVal Kyukan As Date) As Boolean

        Dim YY As Integer
        Dim MM As Integer
        Dim DD As Integer
        Dim Kyujitu As String
        Dim gHensyu As Integer
        YY = Kyukan.Year
        MM = Kyukan.Month
        DD = Kyukan.Day

        ' Dates before 1948-07-20 leave at once with the default False, so no rule below ever
        ' applies to them.
        If Kyukan < #7/20/1948# Then
            Exit Function
        End If

        Select Case MM
            Case 1
                If DD = 1 Then
                    CreateSyukujitu = True

                ElseIf YY >= 2000 Then                                              '//成人の日(1月の第2月曜日)以降のカレンダー
                    ' Kyujitu joins the week-of-month ordinal and the Weekday number, where Sunday
                    ' is 1 and Monday is 2. "22" therefore means a Monday that falls on day 8 to
                    ' 14, the second Monday of the month. For example, 2000-01-10 gives (10-1)\7+1
                    ' = 2 and Weekday 2, so Kyujitu is "22" and the result is True.
                    Kyujitu = CStr((DD - 1) \ 7 + 1) & CStr(Microsoft.VisualBasic.Weekday(Kyukan))
                    If Kyujitu = "22" Then
                        CreateSyukujitu = True
                    Else
                        CreateSyukujitu = False
                    End If
                Else
                    ' Before 2000, January 15 is the fixed date, whatever the weekday.
                    If DD = 15 Then                                                 '//成人の日(1月の第2月曜日)以前のカレンダー
                        CreateSyukujitu = True
                    Else
                        CreateSyukujitu = False
                    End If
                End If

            Case 2
                If DD = 11 Then
                    CreateSyukujitu = True
                ElseIf DD = 23 Then                                                 '//天皇誕生日(2020/02/23施行)
                    If YY >= 2020 Then
                        CreateSyukujitu = True
                    Else
                        CreateSyukujitu = False
                    End If
                ElseIf DD = 24 And Weekday(Kyukan) = vbMonday Then                  '//休日と平日に挟まれた｢てい(ぎしゅくじつ)
                    If YY >= 2020 Then
                        CreateSyukujitu = True
                    Else
                        CreateSyukujitu = False
                    End If
                Else
                    CreateSyukujitu = False
                End If

            Case 3
                ' The March day is computed from the year, using one constant and offset up to
                ' 1979 and another from 1980. For 2024: 20.8431 + 0.242194*44 - Int(44/4) =
                ' 20.4996, and Int gives 20, so only March 20 matches. The result depends only on
                ' the year, so a DD that differs from gHensyu is False.
                If YY <= 1979 Then
                    gHensyu = CInt(Int(20.8357 + 0.242194 * (YY - 1980) - Int((YY - 1983) / 4)))
                Else
                    gHensyu = CInt(Int(20.8431 + 0.242194 * (YY - 1980) - Int((YY - 1980) / 4)))
                End If
                If DD = gHensyu Then                                            '//春分の日
                    CreateSyukujitu = True
                Else
                    CreateSyukujitu = False
                End If

            Case 4
                If DD = 29 Then
                    CreateSyukujitu = True
                Else
                    CreateSyukujitu = False
                End If

            Case 5
                If DD = 3 Then
                    CreateSyukujitu = True
                ElseIf DD = 4 Then
                    ' From 2007, May 4 is always True. From 1986 to 2006 it is True only when its
                    ' weekday is greater than vbMonday, that is Tuesday to Saturday. Before 1986
                    ' it is False.
                    If YY >= 2007 Then
                        CreateSyukujitu = True
                    ElseIf YY >= 1986 Then
                        If Microsoft.VisualBasic.Weekday(Kyukan) > vbMonday Then     '//火、水、木
                            CreateSyukujitu = True
                        Else
                            CreateSyukujitu = False
                        End If
                    Else
                        CreateSyukujitu = False
                    End If
                ElseIf DD = 5 Then
                    CreateSyukujitu = True
                ElseIf DD = 6 Then
                    If YY >= 2007 Then
                        ' From 2007, May 6 is True only when it falls on Monday, Tuesday or
                        ' Wednesday (Weekday 2, 3 or 4). Before 2007 it is never True.
                        Select Case Microsoft.VisualBasic.Weekday(Kyukan)
                            Case 2, 3, 4
                                CreateSyukujitu = True
                            Case Else
                                CreateSyukujitu = False
                        End Select
                    Else
                        CreateSyukujitu = False
                    End If
                Else
                    CreateSyukujitu = False
                End If

            Case 7
                If YY >= 2003 Then
                    ' "32" is the third Monday (days 15 to 21), checked from 2003. From 1996 to
                    ' 2002 only July 20 matches, and earlier years have no July date.
                    Kyujitu = CStr((DD - 1) \ 7 + 1) & CStr(Microsoft.VisualBasic.Weekday(Kyukan))
                    If Kyujitu = "32" Then
                        CreateSyukujitu = True
                    Else
                        CreateSyukujitu = False
                    End If
                Else
                    If YY >= 1996 Then
                        If DD = 20 Then
                            CreateSyukujitu = True
                        Else
                            CreateSyukujitu = False
                        End If
                    Else
                        CreateSyukujitu = False
                    End If
                End If
            Case 8
                If DD = 11 Then                                                 '//山の日　2016施行
                    If YY >= 2016 Then
                        CreateSyukujitu = True
                    Else
                        CreateSyukujitu = False
                    End If
                Else
                    CreateSyukujitu = False
                End If
            Case 9
                ' The September day is found the same way as March's, with different constants.
                ' For 2024: 23.2488 + 10.656536 - 11 = 22.905, so September 22. This check runs
                ' for every year, before the year-gated rules below.
                If YY <= 1979 Then
                    gHensyu = CInt(Int(23.2588 + 0.242194 * (YY - 1980) - Int((YY - 1983) / 4)))
                Else
                    gHensyu = CInt(Int(23.2488 + 0.242194 * (YY - 1980) - Int((YY - 1980) / 4)))
                End If
                If DD = gHensyu Then                                            '//秋分の日
                    CreateSyukujitu = True
                ElseIf YY >= 2003 Then
                    Kyujitu = CStr((DD - 1) \ 7 + 1) & CStr(Microsoft.VisualBasic.Weekday(Kyukan))
                    If Kyujitu = "32" Then
                        CreateSyukujitu = True
                    Else
                        ' From 2003, if the date is neither the computed September day nor the
                        ' third Monday, it can still be True as a Tuesday falling exactly one day
                        ' before the computed day.
                        If Microsoft.VisualBasic.Weekday(Kyukan) = vbTuesday Then       '//火
                            If DD = (gHensyu - 1) Then
                                CreateSyukujitu = True
                            Else
                                CreateSyukujitu = False
                            End If
                        Else
                            CreateSyukujitu = False
                        End If
                    End If
                Else
                    ' Before 2003, and only from 1966, September 15 is the fixed date alongside
                    ' the computed one.
                    If YY >= 1966 Then
                        If DD = 15 Then
                            CreateSyukujitu = True
                        Else
                            CreateSyukujitu = False
                        End If
                    Else
                        CreateSyukujitu = False
                    End If
                End If

            Case 10
                ' From 2000, the second Monday ("22") is used, as in January. From 1966 to 1999,
                ' October 10 is fixed. Before 1966 October gives False.
                If YY >= 2000 Then
                    Kyujitu = CStr((DD - 1) \ 7 + 1) & CStr(Microsoft.VisualBasic.Weekday(Kyukan))
                    If Kyujitu = "22" Then                                       '//体育の日(10月の第2月曜日)
                        CreateSyukujitu = True
                    Else
                        CreateSyukujitu = False
                    End If
                Else
                    If YY >= 1966 Then                                               '//体育の日(10月の第2月曜日)　以前
                        If DD = 10 Then
                            CreateSyukujitu = True
                        Else
                            CreateSyukujitu = False
                        End If
                    Else
                        CreateSyukujitu = False
                    End If
                End If
            Case 11
                If DD = 3 Then                                                      '//文化の日
                    CreateSyukujitu = True
                ElseIf DD = 23 Then                                                 '//勤労感謝の日
                    CreateSyukujitu = True
                Else
                    CreateSyukujitu = False
                End If
            ' December matches no date here. June has no Case at all, so both months return the
            ' default False.
            Case 12

        End Select

    End Function
    Private Sub CreateNo()

        ' Loads the localized message table through LOCAL_MSG_Set. CreateDGStyle reads the column
        ' headers from m_LOCAL_MSG, so this has to run before the grid style is built.
        Call LOCAL_MSG_Set()

        Exit Sub


    End Sub
    Private Sub frm_21_Rental_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Every resize of the form re-runs the button layout, so the buttons track the form width.
        Call ObjResize()

        Exit Sub

    End Sub
    ''' <summary>
    ''' Lays out ten buttons in one row, each WidthGap wide. Neighbours are 2 pixels apart, and
    ''' there is a 20 pixel gap before btu_Henkou and before no2, which splits the row into groups
    ''' of four, four and two. Each Left is chained off the previous button, so their order of
    ''' assignment matters.
    ''' </summary>
    Private Sub ObjResize()
        Dim mOffset As Long
        Dim WidthGap As Double
        Dim mRate As Double

        mOffset = Me.Width
        mRate = 0
        WidthGap = 0

        ' The 78 pixels taken off cover the 5 pixel left margin, seven 2 pixel gaps, two 20 pixel
        ' gaps and a remainder. For example, a form width of 1078 gives WidthGap = 100. The last
        ' button then ends at 5 + 1000 + 54 = 1059. The Double is converted implicitly when stored
        ' in the integer Width and Left properties.
        WidthGap = (Me.Width - 78) / 10

        'btu_Kasidasi
        btu_Kasidasi.Left = 5
        btu_Kasidasi.Width = WidthGap

        'btu_Henkyaku
        btu_Henkyaku.Left = btu_Kasidasi.Left + WidthGap + 2
        btu_Henkyaku.Width = WidthGap

        'btu_Yoyaku
        btu_Yoyaku.Left = btu_Henkyaku.Left + WidthGap + 2
        btu_Yoyaku.Width = WidthGap

        'btu_Torikesi
        btu_Torikesi.Left = btu_Yoyaku.Left + WidthGap + 2
        btu_Torikesi.Width = WidthGap

        'btu_Henkou
        btu_Henkou.Left = btu_Torikesi.Left + WidthGap + 20
        ' The 20 pixel step here, and again before no2, separates the button groups.
        btu_Henkou.Width = WidthGap

        'btu_Class
        btu_Class.Left = btu_Henkou.Left + WidthGap + 2
        btu_Class.Width = WidthGap

        'btu_Clear
        btu_Clear.Left = btu_Class.Left + WidthGap + 2
        btu_Clear.Width = WidthGap

        'btn_Rireki
        btn_Rireki.Left = btu_Clear.Left + WidthGap + 2
        btn_Rireki.Width = WidthGap

        'no2
        no2.Left = btn_Rireki.Left + WidthGap + 20
        no2.Width = WidthGap

        'btu_Close
        btu_Close.Left = no2.Left + WidthGap + 2
        btu_Close.Width = WidthGap

    End Sub
    ''' <summary>
    ''' Builds the column layout of dgHistory and binds the grid to m_tblRental. Each MappingName
    ''' must match a column name created in CreateTable, and the column display order here differs
    ''' from the table's column order. The grid is made read-only and sorting is switched off at
    ''' both the style and the grid level.
    ''' </summary>
    Private Function CreateDGStyle() As Long
        Dim tss As DataGridTableStyle
        tss = New DataGridTableStyle
        tss.PreferredRowHeight = 24

        tss.RowHeadersVisible = True
        tss.AllowSorting = False


        Dim col As DataGridTextAlignColumn = New DataGridTextAlignColumn
        ' Header captions come from m_LOCAL_MSG at indices 0 to 3 and 5 to 9. Index 4 is not used
        ' by any column.
        col.HeaderText = m_LOCAL_MSG(0)            '"資料No"
        col.MappingName = "登録番号"
        col.Width = 100
        col.NullText = ""
        col.Alignment = HorizontalAlignment.Center
        col.TextAlign = HorizontalAlignment.Center
        col.Format = "0000000000"
        ' Every text column gets the grid's selection back colour, Hiragana IME mode and font for
        ' its edit box.
        col.TextBox.BackColor = dgHistory.SelectionBackColor
        col.TextBox.ImeMode = ImeMode.Hiragana
        col.TextBox.Font = dgHistory.Font
        tss.GridColumnStyles.Add(col)

        Dim col3 As DataGridTextAlignColumn = New DataGridTextAlignColumn
        col3.HeaderText = m_LOCAL_MSG(1)            '"書名"
        col3.MappingName = "書名"
        col3.Width = 280
        col3.NullText = ""
        col3.Alignment = HorizontalAlignment.Center
        col3.TextAlign = HorizontalAlignment.Left
        col3.TextBox.BackColor = dgHistory.SelectionBackColor
        col3.TextBox.ImeMode = ImeMode.Hiragana
        col3.TextBox.Font = dgHistory.Font
        tss.GridColumnStyles.Add(col3)

        Dim col7 As DataGridTextAlignColumn = New DataGridTextAlignColumn
        col7.HeaderText = m_LOCAL_MSG(2)            '"請求番号"
        col7.MappingName = "請求番号"
        col7.Width = 100
        col7.NullText = ""
        col7.Alignment = HorizontalAlignment.Center
        col7.TextAlign = HorizontalAlignment.Left
        col7.TextBox.BackColor = dgHistory.SelectionBackColor
        col7.TextBox.ImeMode = ImeMode.Hiragana
        col7.TextBox.Font = dgHistory.Font
        tss.GridColumnStyles.Add(col7)

        Dim col1 As DataGridTextAlignColumn = New DataGridTextAlignColumn
        col1.HeaderText = m_LOCAL_MSG(3)            '"貸出日時"
        col1.MappingName = "貸出年月日"
        col1.Width = 100
        col1.NullText = ""
        col1.Format = "yyyy/MM/dd"
        col1.Alignment = HorizontalAlignment.Center
        col1.TextAlign = HorizontalAlignment.Center
        col1.TextBox.BackColor = dgHistory.SelectionBackColor
        col1.TextBox.ImeMode = ImeMode.Hiragana
        col1.TextBox.Font = dgHistory.Font
        tss.GridColumnStyles.Add(col1)

        Dim col5 As DataGridTextAlignColumn = New DataGridTextAlignColumn
        col5.HeaderText = m_LOCAL_MSG(5)            '"返却日時"
        col5.MappingName = "返却年月日"
        col5.Width = 100
        col5.NullText = ""
        col5.Format = "yyyy/MM/dd"
        col5.Alignment = HorizontalAlignment.Center
        col5.TextAlign = HorizontalAlignment.Center
        col5.TextBox.BackColor = dgHistory.SelectionBackColor
        col5.TextBox.ImeMode = ImeMode.Hiragana
        col5.TextBox.Font = dgHistory.Font
        tss.GridColumnStyles.Add(col5)

        Dim col6 As DataGridTextAlignColumn = New DataGridTextAlignColumn
        col6.HeaderText = m_LOCAL_MSG(6)            '"表示"
        col6.MappingName = "貸出中フラグ"
        col6.Width = 50
        col6.NullText = ""
        col6.Alignment = HorizontalAlignment.Center
        col6.TextAlign = HorizontalAlignment.Center
        col6.TextBox.BackColor = dgHistory.SelectionBackColor
        col6.TextBox.ImeMode = ImeMode.Hiragana
        col6.TextBox.Font = dgHistory.Font
        tss.GridColumnStyles.Add(col6)

        Dim col2 As DataGridTextAlignColumn = New DataGridTextAlignColumn
        col2.HeaderText = m_LOCAL_MSG(7)            '"延長日時"
        col2.MappingName = "返却予定日"
        col2.Width = 100
        col2.NullText = ""
        col2.Format = "yyyy/MM/dd"
        col2.Alignment = HorizontalAlignment.Center
        col2.TextAlign = HorizontalAlignment.Center
        col2.TextBox.BackColor = dgHistory.SelectionBackColor
        col2.TextBox.ImeMode = ImeMode.Hiragana
        col2.TextBox.Font = dgHistory.Font
        tss.GridColumnStyles.Add(col2)

        ' The extension column is added only while Group_Code is visible. The cancel column
        ' additionally needs Flg_Cancel = 1, the same flag that decides whether CreateTable
        ' creates the 取消 column.
        If Group_Code.Visible Then      '10月18日追加
            Dim col8 As New DataGridImageTextBoxColumn          '//延長ボタン
            col8.HeaderText = m_LOCAL_MSG(8)            '"延長"
            col8.MappingName = "延長"
            col8.Alignment = HorizontalAlignment.Center
            col8.Width = 60
            tss.GridColumnStyles.Add(col8)

            If Flg_Cancel = 1 Then
                Dim col9 As New DataGridImageTextBoxColumn          '//取消ボタン
                col9.HeaderText = m_LOCAL_MSG(9)            '"取消"
                col9.MappingName = "取消"
                col9.Alignment = HorizontalAlignment.Center
                col9.Width = 60
                tss.GridColumnStyles.Add(col9)
            End If
        End If

        tss.AlternatingBackColor = Color.Lavender
        tss.GridLineColor = Color.SlateGray

        dgHistory.TableStyles.Add(tss)
        dgHistory.CaptionVisible = True
        dgHistory.ParentRowsVisible = False '//[+]マークの表示
        dgHistory.GridLineColor = Color.SlateGray

        ' Item(0) assumes that the style added just above is the first one in the collection.
        dgHistory.TableStyles.Item(0).RowHeaderWidth = 29
        dgHistory.TableStyles.Item(0).AllowSorting = False  '//ソートを禁止

        dgHistory.PreferredRowHeight = 15
        dgHistory.CaptionVisible = True

        dgHistory.ReadOnly = True
        ' No new-row line either: Mono's DataGrid takes that line for a row and fails when an empty grid gets focus.
        m_tblRental.DefaultView.AllowNew = False

        dgHistory.DataSource = m_tblRental

    End Function
    ''' <summary>
    ''' Resets three work tables to the same column set and order. This includes the optional 取消
    ''' column, which depends on Flg_Cancel, with 状況_LONG always last. The layouts must stay
    ''' identical because CreateRentalHistory copies rows between tables by position through
    ''' ItemArray.
    ''' </summary>
    Private Sub CreateTable()

        m_tblRental.Clear()
        m_tblRental.Columns.Clear()
        m_tblRental.Columns.Add(New DataColumn("書名", GetType(System.String)))
        m_tblRental.Columns.Add(New DataColumn("登録番号", GetType(System.String)))
        m_tblRental.Columns.Add(New DataColumn("貸出年月日", GetType(System.String)))
        m_tblRental.Columns.Add(New DataColumn("返却予定日", GetType(System.String)))
        m_tblRental.Columns.Add(New DataColumn("貸出中フラグ", GetType(System.String)))
        m_tblRental.Columns.Add(New DataColumn("返却年月日", GetType(System.String)))
        m_tblRental.Columns.Add(New DataColumn("請求番号", GetType(System.String)))
        m_tblRental.Columns.Add(New DataColumn("延長", GetType(System.String)))

        '権限によって表示を切り替える'
        If Flg_Cancel = 1 Then m_tblRental.Columns.Add(New DataColumn("取消", GetType(System.String)))

        ' 状況_LONG is the only non-string column. Its position is last, with or without the
        ' optional 取消 column.
        m_tblRental.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))

        m_tblRental_Kanendo.Clear()
        m_tblRental_Kanendo.Columns.Clear()
        m_tblRental_Kanendo.Columns.Add(New DataColumn("書名", GetType(System.String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("登録番号", GetType(System.String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("貸出年月日", GetType(System.String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("返却予定日", GetType(System.String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("貸出中フラグ", GetType(System.String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("返却年月日", GetType(System.String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("請求番号", GetType(System.String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("延長", GetType(System.String)))
        If Flg_Cancel = 1 Then m_tblRental_Kanendo.Columns.Add(New DataColumn("取消", GetType(System.String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))

        m_tblRental_WK1.Clear()
        m_tblRental_WK1.Columns.Clear()
        m_tblRental_WK1.Columns.Add(New DataColumn("書名", GetType(System.String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("登録番号", GetType(System.String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("貸出年月日", GetType(System.String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("返却予定日", GetType(System.String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("貸出中フラグ", GetType(System.String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("返却年月日", GetType(System.String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("請求番号", GetType(System.String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("延長", GetType(System.String)))
        If Flg_Cancel = 1 Then m_tblRental_WK1.Columns.Add(New DataColumn("取消", GetType(System.String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))

    End Sub
    ''' <summary>
    ''' Rebuilds the rental history grid for one student. It stores the number, clears the work
    ''' tables and fills two of them through CreateRental_WK1 and CreateRental_WK1_Kanendo. It
    ''' merges both into DataTable_WK, sorts the merged rows into m_tblRental and then fills the
    ''' count boxes. It returns True when the grid is shown, and also when the settings suppress it.
    ''' It returns False when there are no rows or when an exception is caught.
    ''' </summary>
    Public Function CreateRentalHistory(ByVal IN_STUDENT_NO As Double) As Boolean

        Dim rc As Boolean
        Dim i1 As Integer
        Dim cnt As Integer
        Dim tncnt As Integer
        Dim dv As System.Data.DataView
        Dim row1 As System.Data.DataRowView
        Dim TblNew As DataTable
        Dim T3 As Integer
        Dim NBool As Boolean
        Dim KojinMihenkyaku As String

        Dim T6 As Integer
        Dim T7 As Integer

        ' INSTUDENTNO holds the number for the rest of the form. It is set before the work-table
        ' builders run.
        INSTUDENTNO = IN_STUDENT_NO

#If DEBUG Then
        '//開始時間を取得（ミリ秒単位）
        T6 = System.Environment.TickCount()
#End If

        cnt = 0
        tncnt = 0

        ' DataTable_WK is given columns only once, on first use. Its column order matches
        ' CreateTable, but 登録番号 is a Double here. A later change of Flg_Cancel would leave its
        ' column count out of step with the other tables.
        If DataTable_WK.Columns.Count = 0 Then
            DataTable_WK.Clear()
            DataTable_WK.Columns.Clear()
            DataTable_WK.Columns.Add(New DataColumn("書名", GetType(System.String)))
            DataTable_WK.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            DataTable_WK.Columns.Add(New DataColumn("貸出年月日", GetType(System.String)))
            DataTable_WK.Columns.Add(New DataColumn("返却予定日", GetType(System.String)))
            DataTable_WK.Columns.Add(New DataColumn("貸出中フラグ", GetType(System.String)))
            DataTable_WK.Columns.Add(New DataColumn("返却年月日", GetType(System.String)))
            DataTable_WK.Columns.Add(New DataColumn("請求番号", GetType(System.String)))
            DataTable_WK.Columns.Add(New DataColumn("延長", GetType(System.String)))
            If Flg_Cancel = 1 Then DataTable_WK.Columns.Add(New DataColumn("取消", GetType(System.String)))
            DataTable_WK.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))
        End If

        m_tblRental.Rows.Clear()
        m_tblRental_WK1.Rows.Clear()
        m_tblRental_Kanendo.Rows.Clear()
        DataTable_WK.Rows.Clear()
        ' The grid stays unbound while the tables are refilled. If an exception is caught below,
        ' it stays unbound.
        dgHistory.DataSource = Nothing

        m_iKojinKasidasi = 0
        m_iKojinMihenkyaku = 0
        m_iEntai = 0

        ' A connection is opened here only when Cn is Nothing. NBool records whether it was
        ' already open, so the Catch and Finally blocks close only a connection this method
        ' opened.
        If Cn Is Nothing Then
            Cn = New System.Data.SqlClient.SqlConnection
            Cn.ConnectionString = m_Connection
            Cn.Open()
            NBool = False

        Else
            NBool = True

        End If

        '//開始時間を取得（ミリ秒単位）
        T3 = System.Environment.TickCount()

        ' The timing lines are compiled because DEBUG is set to 1 at the top of the file.
        Call CreateRental_WK1()

#If DEBUG Then
        System.Diagnostics.Debug.WriteLine("CreateRental_History1：" & (System.Environment.TickCount - T3).ToString & "ミリ秒")
#End If

        T3 = System.Environment.TickCount()

        Call CreateRental_WK1_Kanendo()

#If DEBUG Then
        System.Diagnostics.Debug.WriteLine("CreateRental_History2：" & (System.Environment.TickCount - T3).ToString & "ミリ秒")
#End If

        T3 = System.Environment.TickCount()

        Try        'エラー対応2008/11/26
            '   < Ver.6.0.4.3 > 10月18日　ここから▼▼▼▼▼
            '------------------------------
            '貸出処理中 ---> 先頭
            '返却処理中 ---> 中間
            '返却処理済 ---> 最後
            '------------------------------
            '//貸出処理中フラグを探す⇒先頭に移動
            For dst As Integer = 0 To m_tblRental_Kanendo.Rows.Count - 1
                ' Rows from m_tblRental_Kanendo are added first and m_tblRental_WK1 rows after
                ' them. ItemArray copies values by position, so the column layouts must match.
                DataTable_WK.Rows.Add(m_tblRental_Kanendo.Rows(dst).ItemArray)
            Next dst

            DataTable_WK.AcceptChanges()

            For dst As Integer = 0 To m_tblRental_WK1.Rows.Count - 1
                DataTable_WK.Rows.Add(m_tblRental_WK1.Rows(dst).ItemArray)
            Next dst

            DataTable_WK.AcceptChanges()

            TblNew = DataTable_WK.Clone()

            dv = New DataView(DataTable_WK)
            ' Rows are ordered by 貸出中フラグ as a string, then by 返却年月日 newest first. Both are string
            ' columns, so the date order follows the text, which matches the calendar only for
            ' fixed-width values such as yyyy/MM/dd.
            dv.Sort = "貸出中フラグ,返却年月日 DESC"

            ' Rows are imported in the view's sorted order, so m_tblRental keeps that order for
            ' display.
            For Each row1 In dv
                m_tblRental.ImportRow(row1.Row)
            Next row1

            '   < Ver.6.0.4.3 > 10月18日　ここまで▲▲▲▲▲

#If DEBUG Then
            System.Diagnostics.Debug.WriteLine("CreateRental_History3：" & (System.Environment.TickCount - T3).ToString & "ミリ秒")
#End If

            T3 = System.Environment.TickCount()

            If Len(txt_GuestCode.Text) > 0 Then

                ' The counters were reset to 0 above. They are filled only through SumRental, and
                ' only when a guest code is entered. Otherwise every count box is cleared.
                Call SumRental(txt_GuestCode.Text)

                ' cnt is still 0 at this point, so the box shows m_iKojinMihenkyaku + m_iEntai.
                ' Each is turned into text and back into a number before being added.
                txt_KojinMihenkyaku.Text = cnt + CDbl(m_iKojinMihenkyaku.ToString) + CDbl(m_iEntai.ToString)
                txt_KojinEntai.Text = m_iEntai.ToString
                txt_KojinYoyaku.Text = m_clsResql.getYayakuDataCount(IN_STUDENT_NO, m_Connection)
                txt_Torioki.Text = ""
            Else
                txt_KojinKasidasi.Text = ""
                txt_KojinMihenkyaku.Text = ""
                txt_KojinEntai.Text = ""
                txt_KojinYoyaku.Text = ""
                txt_Torioki.Text = ""
            End If

            ' With RentalResultsIndication = 2, the merged rows are discarded and an empty grid is
            ' shown. The count boxes filled above are kept, and the result is True.
            If m_gBaseInfo.RentalResultsIndication = 2 Then
                m_tblRental.Rows.Clear()
                dgHistory.DataSource = m_tblRental
                dgHistory.CaptionText = ""


#If DEBUG Then
                System.Diagnostics.Debug.WriteLine("CreateRental_History4：" & (System.Environment.TickCount - T3).ToString & "ミリ秒")
#End If

#If DEBUG Then
                System.Diagnostics.Debug.WriteLine("CreaterentalHistory：" & (System.Environment.TickCount - T6).ToString & "ミリ秒")
#End If
                Return True
            End If

            dgHistory.DataSource = m_tblRental

            ' An empty history clears the caption and returns False. The Finally block still runs
            ' on this and every other return.
            If m_tblRental.Rows.Count = 0 Then
                dgHistory.CaptionText = ""
                Return False
            Else
                ' Selects the row of the current cell so that a row is highlighted after the
                ' rebind.
                dgHistory.Select(dgHistory.CurrentCell.RowNumber)
                dgHistory.CaptionText = "※返却処理済貸出データは40件のみ表示されます。"
            End If

#If DEBUG Then
            System.Diagnostics.Debug.WriteLine("CreateRental_History4：" & (System.Environment.TickCount - T3).ToString & "ミリ秒")
#End If

#If DEBUG Then
            System.Diagnostics.Debug.WriteLine("CreaterentalHistory：" & (System.Environment.TickCount - T6).ToString & "ミリ秒")
#End If

            Return True

        Catch ex As Exception
            ' The exception text is shown and the method falls out of the Try, so the function
            ' returns its default False.
            MessageBox.Show(ex.ToString & ex.Message)
            If NBool = False Then
                If Cn.State = System.Data.ConnectionState.Open Then
                    Cn.Close()
                End If
            End If
        Finally
            ' The connection is closed on every exit path, but only when this call opened it. The
            ' state check stops a second Close after the Catch block has already closed it.
            If NBool = False Then
                If Cn.State = System.Data.ConnectionState.Open Then
                    Cn.Close()
                End If
            End If
        End Try

    End Function

End Class

''' <summary>The book search (本をさがす), opened from the main menu, and what it opens.</summary>
Public Class SearchTests

    Public Sub New()
        ' As in the other test classes, xUnit runs this before every test.
        Ui.Reset()
        Db.Reset()
    End Sub

    ''' <summary>Presses the keys of the children's on-screen keyboard.</summary>
    Private Sub Type(ByVal search As Form1, ByVal text As String)
        ' Each character is pressed as its own key, so a word becomes a series of clicks.
        For Each c As Char In text
            ' First throws if no visible key shows the character, so every word must use keys on
            ' the keyboard page being shown.
            Dim key As Control = AllControls(search).First(Function(k) TypeOf k Is M_Button.M_Button AndAlso k.Text = c.ToString AndAlso k.Visible)
            ' The key is made the active control before it is clicked, as a real press would do.
            search.ActiveControl = key
            DirectCast(key, Button).PerformClick()
        Next
    End Sub

    ''' <summary>Starts the children's search, types words into one of its boxes and searches.</summary>
    Private Function SearchFor(ByVal box As String, ByVal words As String) As Form1
        Dim search As Form1 = Ui.FromMenu(Of Form1)("Lbl_2")
        ' Raising the box's GotFocus chooses which box receives the keys typed next.
        Ui.Raise(search, box & "_GotFocus", search.Controls.Find(box, True)(0), EventArgs.Empty)
        Type(search, words)
        Ui.Click(search, "M_Serach_Click", search.but_search)
        Return search
    End Function

    ''' <summary>The book detail page that the detail screens write and show.</summary>
    Friend Shared Function DetailPage() As String
        ' Code page 932 is Shift_JIS, the same encoding as the reservations page. The method is
        ' Friend Shared so that StaffSearchTests reads the same page.
        Return IO.File.ReadAllText(IO.Path.Combine(Application.StartupPath, "Database", "BookID_Detail.html"), System.Text.Encoding.GetEncoding(932))
    End Function

    Private Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        ' The walk is depth first, with each control before its children, so keys sitting inside
        ' panels are found too.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    <Fact>
    Public Sub ChildrenFindBooksWithTheOnScreenKeyboard()
        Dim search As Form1 = SearchFor("txt_Syomei", "あおむし")

        ' The single match is はらぺこあおむし, and its 詳細 cell holds a path ending in Zoom.bmp.
        Assert.Equal("はらぺこあおむし", search.tblSearch.Rows(0)("書名"))
        Assert.EndsWith("Zoom.bmp", CStr(search.tblSearch.Rows(0)("詳細")))
        Assert.Equal("本のかず　-　[ 1 / 1 ]", search.Grid_Search.CaptionText)
    End Sub

    <Fact>
    Public Sub ChosenSortOrderIsKeptAndApplied()
        Dim search As Form1 = SearchFor("txt_KeyWord", "こ")
        ' After but_Decision is clicked, index 2 of the first sort list is saved as 著者名 in
        ' NarabikaeKensaku.xml.
        search.cob_Narabi1.SelectedIndex = 2
        Ui.Click(search, "but_Decision_Click", search.but_Decision)

        Dim order As New Xml.XmlDocument
        order.Load(IO.Path.Combine(Application.StartupPath, "Database", "NarabikaeKensaku.xml"))
        Assert.Equal("著者名", order.SelectSingleNode("//Personal1").InnerText)
        ' With this sort, the three titles containing こ come out in this order.
        Assert.Equal({"はらぺこあおむし", "ちいさなうさこちゃん", "ぐりとぐら"}, search.tblSearch.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("書名"))))
        ' The detail opened after sorting must belong to the new first row.
        Assert.Contains("はらぺこあおむし", ClickDetailOf(search))
    End Sub

    <Fact>
    Public Sub ChildrenFindNothingForAWordNoBookHas()
        Dim search As Form1 = SearchFor("txt_KeyWord", "かめ")

        ' A word that no book has gives no rows, the [なし] caption and a single notice.
        Assert.Equal(0, search.tblSearch.Rows.Count)
        Assert.Equal("本のかず　-　[なし]", search.Grid_Search.CaptionText)
        Assert.Equal({"じょうけんにあう本は、ありません"}, Ui.Messages)
    End Sub

    ''' <summary>Clicks the 詳細 cell of the first book of the children's list, closes the detail and returns its page.</summary>
    Private Function ClickDetailOf(ByVal search As Form1) As String
        Dim shown As Boolean = False
        ' This is registered before the click, and the flag stays False if the detail dialog never
        ' opens.
        Ui.WhenShown(Of frm_Etc_BookID_Detail3)(Sub(dialog)
                                                    shown = True
                                                    Ui.Click(dialog, "Btn_Exit_Click", dialog.Btn_Exit)
                                                End Sub)
        ' The fourth column from the right is 詳細.
        Ui.ClickCell(search.Grid_Search, 0, search.tblSearch.Columns.Count - 4)
        ' If no dialog appeared, the empty string makes the Contains check fail instead of passing
        ' on a page left over from an earlier click.
        Return If(shown, DetailPage(), "")
    End Function

    <Fact>
    Public Sub ChildrenSeeABooksDetailAfterSearchingAgain()
        Dim search As Form1 = SearchFor("txt_KeyWord", "こ")
        ' A row is picked and M_Button51 is clicked before the new search, so the detail must
        ' follow the second search's list.
        Ui.ClickCell(search.Grid_Search, 2, 0)
        Ui.Click(search, "M_Button51_Click", search.M_Button51)
        Ui.Raise(search, "txt_Syomei_GotFocus", search.txt_Syomei, EventArgs.Empty)
        Type(search, "あおむし")
        Ui.Click(search, "M_Serach_Click", search.but_search)

        Assert.Contains("はらぺこあおむし", ClickDetailOf(search))
        ' Opening the same detail twice in a row must still work.
        Assert.Contains("はらぺこあおむし", ClickDetailOf(search))
    End Sub

    <Fact>
    Public Sub ChildrenOpenOneBookDetailAfterAnother()
        Dim search As Form1 = SearchFor("txt_KeyWord", "こ")
        Dim pages As New List(Of Form)
        For row As Integer = 0 To 2
            ' A handler is registered for each row, since each click opens a new dialog.
            Ui.WhenShown(Of frm_Etc_BookID_Detail3)(Sub(dialog)
                                                        pages.Add(dialog)
                                                        Ui.Click(dialog, "Btn_Exit_Click", dialog.Btn_Exit)
                                                    End Sub)
            Ui.ClickCell(search.Grid_Search, row, search.tblSearch.Columns.Count - 4)
            ' The page file is rewritten on each click, so it must hold that row's title.
            Assert.Contains(CStr(search.tblSearch.Rows(row)("書名")), DetailPage())
        Next

        ' A closed page left to the collector shut down the browser of the page being opened (Mono).
        Assert.Equal(3, pages.Count)
        Assert.All(pages, Sub(page) Assert.True(page.IsDisposed))
    End Sub

    <Fact>
    Public Sub ChildrenReserveABook()
        Dim search As Form1 = SearchFor("txt_Syomei", "あおむし")
        Ui.WhenShown(Of frm_Etc_Yoyaku)(Sub(dialog)
                                            StaffSearchTests.Reserve(dialog, "1000001")
                                            Ui.Click(dialog, "but_Close_Click", dialog.but_Close)
                                        End Sub)
        ' The fifth column from the right opens the reservation dialog.
        Ui.ClickCell(search.Grid_Search, 0, search.tblSearch.Columns.Count - 5)

        ' はらぺこあおむし is title 2, so the reservation is stored with ID 2.
        Assert.Equal(1, Db.Scalar("SELECT COUNT(*) FROM Ｔ＿予約 WHERE ID = 2 AND 生徒番号 = 1000001"))
    End Sub

End Class

''' <summary>The staff's book search (Mode other than 0) and what it opens.</summary>
Public Class StaffSearchTests

    Private m_Search As frm_14_Search

    Public Sub New()
        Ui.Reset()
        Db.Reset()
        ' The switch is set before the menu opens the search, so Lbl_2 leads to frm_14_Search
        ' rather than the children's Form1.
        Config.SetSwitch("Mode", "1")
        m_Search = Ui.FromMenu(Of frm_14_Search)("Lbl_2")
    End Sub

    <Fact>
    Public Sub FindsBooksByItemsJoinedWithAndOr()
        Dim found As New List(Of String)
        ' Each query holds a title, an author and a joiner. The joiner is and, or, or あいまい, which
        ' is a loose title match with no second item.
        For Each query As String() In {New String() {"ぐり", "エリック", "and"}, New String() {"ぐり", "エリック", "or"}, New String() {"ぐりぐら", "", "あいまい"}}
            m_Search.cob_item1.Text = "書名"
            m_Search.txt_start1.Text = query(0)
            m_Search.cob_item2.Text = If(query(1) = "", "", "著者名")
            m_Search.txt_start2.Text = query(1)
            ' For each query, exactly one of the three options is on and the other two are off.
            m_Search.lbl_and.Checked = query(2) = "and"
            m_Search.lbl_or.Checked = query(2) = "or"
            m_Search.CheckBox1.Checked = query(2) = "あいまい"
            Ui.Click(m_Search, "but_search_Click", m_Search.but_search)
            ' Titles are sorted before joining, so the check does not depend on row order.
            found.Add(Ui.ShownRows(m_Search.Grid_Search) & ":" & String.Join(",", m_Search.tblSearch.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("書名"))).OrderBy(Function(t) t)))
        Next
        ' The last search reads 書名ヨミ. cob_item2, txt_start2 and the options keep what the あいまい
        ' query left in them.
        m_Search.cob_item1.Text = "書名ヨミ"
        m_Search.txt_start1.Text = "ぐりぐら"
        Ui.Click(m_Search, "but_search_Click", m_Search.but_search)
        found.Add(Ui.ShownRows(m_Search.Grid_Search) & ":" & String.Join(",", m_Search.tblSearch.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("書名")))))

        ' The and query finds nothing and the or query finds both titles. The loose ぐりぐら and the
        ' reading ぐりぐら each find ぐりとぐら.
        Assert.Equal({"0:", "2:ぐりとぐら,はらぺこあおむし", "1:ぐりとぐら", "1:ぐりとぐら"}, found)
    End Sub

    ''' <summary>Searches one title and clicks a cell of the first book of the list.</summary>
    Private Sub ClickCellOf(ByVal title As String, ByVal fromRight As Integer)
        m_Search.cob_item1.Text = "書名"
        m_Search.txt_start1.Text = title
        Ui.Click(m_Search, "but_search_Click", m_Search.but_search)
        ' fromRight counts columns from the right end of the table: 4 is the reservation cell and
        ' 3 is the detail cell.
        Ui.ClickCell(m_Search.Grid_Search, 0, m_Search.tblSearch.Columns.Count - fromRight)
    End Sub

    ''' <summary>Scans or types a borrower number into the reservation screen and presses Enter.</summary>
    Friend Shared Sub Reserve(ByVal dialog As frm_Etc_Yoyaku, ByVal borrower As String)
        ' The code box is made active before Enter is sent, because the key goes to the form's
        ' KeyPress handler and not the box's.
        dialog.ActiveControl = dialog.txt_Code
        dialog.txt_Code.Text = borrower
        Ui.Raise(dialog, "frm_Etc_Yoyaku_KeyPress", dialog, New KeyPressEventArgs(ChrW(13)))
    End Sub

    ''' <summary>Clicks the 予約 cell of a title and reserves it for a borrower.</summary>
    Private Sub ReserveTitle(ByVal title As String, ByVal borrower As String)
        Ui.WhenShown(Of frm_Etc_Yoyaku)(Sub(dialog)
                                            Reserve(dialog, borrower)
                                            Ui.Click(dialog, "but_Close_Click", dialog.but_Close)
                                        End Sub)
        ' This is registered before ClickCellOf, whose click opens the dialog.
        ClickCellOf(title, 4)
    End Sub

    <Fact>
    Public Sub ReservesABookByBorrowerNumber()
        ReserveTitle("ぐり", "1000001")

        Assert.Equal(1, Db.Scalar("SELECT COUNT(*) FROM Ｔ＿予約 WHERE ID = 1 AND 生徒番号 = 1000001"))
        Assert.Empty(Ui.Messages)
    End Sub

    <Fact>
    Public Sub ShowsABooksDetailWithItsLoansAtEachClick()
        ' Copy 101 is on loan, so its detail page must say 貸出中.
        Db.Exec("INSERT INTO Ｔ＿貸出 (登録番号, 生徒番号, 学科, 学年, クラス, 貸出中フラグ, 貸出年月日, 返却予定日) VALUES (101, 1000001, '', 3, '2', 1, @p0, @p1)", Today, Today.AddDays(7))
        Dim pages As New List(Of Form)
        Dim close As Action(Of frm_Etc_BookID_Detail) = Sub(dialog)
                                                            pages.Add(dialog)
                                                            Ui.Click(dialog, "Btn_Exit_Click", dialog.Btn_Exit)
                                                        End Sub
        m_Search.cob_item1.Text = "書名"
        ' An empty title lists every book. The click on the last row's first cell comes before any
        ' dialog handler is registered.
        Ui.Click(m_Search, "but_search_Click", m_Search.but_search)
        Ui.ClickCell(m_Search.Grid_Search, m_Search.tblSearch.Rows.Count - 1, 0)
        Ui.WhenShown(close)
        ' The detail is opened twice, once through ClickCellOf and once by clicking the same cell
        ' directly. Each opening must be closed and disposed.
        ClickCellOf("ぐり", 3)
        Ui.WhenShown(close)
        Ui.ClickCell(m_Search.Grid_Search, 0, m_Search.tblSearch.Columns.Count - 3)

        Assert.Equal(2, pages.Count)
        Assert.All(pages, Sub(closed) Assert.True(closed.IsDisposed))
        Dim page As String = SearchTests.DetailPage()
        Assert.Contains("ぐりとぐら", page)
        ' 大きさ and 貸出中 show that the page carries the book's details and its current loan.
        Assert.Contains("大きさ", page)
        Assert.Contains("貸出中", page)
    End Sub

    ''' <summary>The print jobs the default printer (the PDF printer, see .ci/run) has had.</summary>
    Private Shared Function PrintJobs() As Integer
        ' lpstat -W all -o lists completed and pending jobs, one per line. UseShellExecute must be
        ' False for the output to be redirected.
        Dim lpstat As Process = Process.Start(New ProcessStartInfo("lpstat", "-W all -o") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim jobs As String = lpstat.StandardOutput.ReadToEnd()
        lpstat.WaitForExit()
        ' RemoveEmptyEntries drops the empty piece after the final newline, so the count equals
        ' the number of jobs.
        Return jobs.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length
    End Function

    <Fact>
    Public Sub PreviewsAndPrintsTheList()
        Dim previewed As New List(Of String)
        ' The jobs are counted before printing, so the check at the end needs exactly one new job.
        Dim jobs As Integer = PrintJobs()
        Ui.WhenShown(Of frm_14_SearchPre2)(Sub(preview)
                                               ' m_Count is the count caption, and each of m_Rows
                                               ' is joined with slashes into one line per copy.
                                               previewed.Add(preview.m_Count)
                                               previewed.AddRange(preview.m_Rows.Select(Function(r) String.Join("/", r)))
                                               Ui.Click(preview, "btn_Print_Click", preview.btn_Print)
                                               Ui.Click(preview, "btn_Close_Click", preview.btn_Close)
                                           End Sub)
        m_Search.cob_item1.Text = "書名"
        m_Search.txt_start1.Text = "ぐり"
        Ui.Click(m_Search, "but_search_Click", m_Search.but_search)
        Ui.Click(m_Search, "M_Button1_Click", m_Search.M_Button1)

        ' The rows are the two copies of ぐりとぐら, 101 and 102, both 貸出可能.
        Assert.Equal({"2冊", "ぐりとぐら/なかがわ　りえこ/101/913ナ///貸出可能/", "ぐりとぐら/なかがわ　りえこ/102/913ナ///貸出可能/"}, previewed)
        Assert.Equal(jobs + 1, PrintJobs())
    End Sub

    <Fact>
    Public Sub CancelsAReservation()
        ' Two pupils reserve title 1, and the reservation for 1000002 is the one cancelled.
        Db.Exec("INSERT INTO Ｔ＿予約 (予約日, ID, 生徒番号) VALUES (@p0, 1, 1000001), (@p0, 1, 1000002)", Now.AddDays(-1))
        Ui.Answer = DialogResult.Yes
        Ui.WhenShown(Of frm_Etc_Yoyaku)(Sub(dialog)
                                            ' The row is found through the table, and the 取消
                                            ' column by its style rather than by a fixed index.
                                            Dim row As Integer = dialog.tblYoyaku.Rows.IndexOf(dialog.tblYoyaku.Select("生徒番号 = '1000002'")(0))
                                            Dim columns As GridColumnStylesCollection = dialog.Grid_Yoyaku.TableStyles(0).GridColumnStyles
                                            dialog.Grid_Yoyaku.CurrentCell = New DataGridCell(row, columns.IndexOf(columns("取消")))
                                            Ui.Click(dialog, "but_Close_Click", dialog.but_Close)
                                        End Sub)
        ClickCellOf("ぐり", 4)

        Assert.Equal({"取り消してよろしいですか？"}, Ui.Messages)
        ' Only 1000001's reservation may remain.
        Assert.Equal(1000001.0, Db.Scalar("SELECT 生徒番号 FROM Ｔ＿予約"))
    End Sub

    <Theory>
    <InlineData("1", "1000001", "この本はすでに予約されています。")>
    <InlineData("2,3,4", "1000002", "予約されている可能冊数を超過しています")>
    Public Sub RefusesAReservation(ByVal reservedTitles As String, ByVal borrower As String, ByVal message As String)
        ' Each listed title gets a reservation by the borrower, dated yesterday.
        For Each title As String In reservedTitles.Split(","c)
            Db.Exec("INSERT INTO Ｔ＿予約 (予約日, ID, 生徒番号) VALUES (@p0, @p1, @p2)", Now.AddDays(-1), CInt(title), CDbl(borrower))
        Next
        ' In the first case, 1000001 already holds title 1, so reserving ぐり again is refused. In
        ' the second, 1000002 already holds three titles, so a fourth is over the limit.
        ReserveTitle("ぐり", borrower)

        Assert.Equal({message}, Ui.Messages)
        ' A refusal writes nothing, so the count stays at the number of reservations inserted
        ' above.
        Assert.Equal(reservedTitles.Split(","c).Length, Db.Scalar("SELECT COUNT(*) FROM Ｔ＿予約"))
    End Sub

End Class

''' <summary>The reading records and the world map, opened from the main menu.</summary>
Public Class RecordsTests

    ''' <summary>
    ''' xUnit creates a new instance for each test, so this runs before every test.
    ''' </summary>
    Public Sub New()
        Ui.Reset()
        Db.Reset()
    End Sub

    ''' <summary>Types a number into a box and presses Enter, as the barcode reader does.</summary>
    Private Sub Scan(ByVal screen As Form, ByVal box As TextBox, ByVal handler As String, ByVal code As String)
        box.Text = code
        ' ChrW(13) is the carriage return a reader sends after a number, so the handler acts as it
        ' would on Enter.
        Ui.Raise(screen, handler, box, New KeyPressEventArgs(ChrW(13)))
        Application.DoEvents()
    End Sub

    ''' <summary>Lends a copy to a borrower on a day; returned on a later day, or still out when returned is Nothing.</summary>
    Private Sub Loan(ByVal copy As Integer, ByVal borrower As Integer, ByVal lent As Date, ByVal due As Date, ByVal returned As Date?)
        ' A returned loan gets flag 0 and its return date. An open loan gets flag 1 and a null
        ' return date. CObj gives both If branches the type Object, since a Date and DBNull have
        ' no other common type.
        Db.Exec("INSERT INTO Ｔ＿貸出 (登録番号, 生徒番号, 学科, 学年, クラス, 貸出中フラグ, 貸出年月日, 返却予定日, 返却年月日) VALUES (@p0, @p1, '', 3, '2', @p2, @p3, @p4, @p5)",
                copy, borrower, If(returned.HasValue, 0, 1), lent, due, If(returned.HasValue, CObj(returned.Value), DBNull.Value))
    End Sub

    <Fact>
    Public Sub ShowsAPupilsReadingRecord()
        ' Copy 101 is overdue and still out, 201 is out but not yet due, and 301 has come back.
        Loan(101, 1000001, Today.AddDays(-20), Today.AddDays(-13), Nothing)
        Loan(201, 1000001, Today.AddDays(-2), Today.AddDays(5), Nothing)
        Loan(301, 1000001, Today.AddDays(-40), Today.AddDays(-33), Today.AddDays(-35))
        Dim record As frm_25_Kojinn = Ui.FromMenu(Of frm_25_Kojinn)("Lbl_3")
        ' A start date 60 days back takes in all three loans.
        record.txt_Date1.Text = Today.AddDays(-60).ToString("yyyy/MM/dd")
        Scan(record, record.txt_SeitoNo, "txt_SeitoNo_KeyPress", "1000001")

        Assert.Equal({"3", "2", "やまだ　たろう"}, {record.lb_Nen.Text, record.lb_Kumi.Text, record.lbl_Furigana.Text})
        ' Each mark follows the loan's state: × for overdue 101 (ぐりとぐら), △ for 201 still out, ○
        ' for returned 301.
        Assert.Equal("×ぐりとぐら,△はらぺこあおむし,○ちいさなうさこちゃん", String.Join(",", record.tblKojinRireki.Rows.Cast(Of DataRow)().Select(Function(r) r("状況") & r("書名"))))
        Assert.Equal("あなたがかりた本は、3さつです。", record.LBL.Text)
        Assert.Equal(3, Ui.ShownRows(record.DG_KojinnRireki))
        Assert.Empty(Ui.Messages)

        ' Moving the start to 30 days back drops 301, which was lent 40 days back, leaving 2
        ' books. The count is refreshed by raising txt_Date2_Validated.
        record.txt_Date1.Text = Today.AddDays(-30).ToString("yyyy/MM/dd")
        Ui.Raise(record, "txt_Date2_Validated", record.txt_Date2, EventArgs.Empty)
        Assert.Equal("あなたがかりた本は、2さつです。", record.LBL.Text)
    End Sub

    <Theory>
    <InlineData("Lbl_3", "txt_SeitoNo", "txt_SeitoNo_KeyPress", "1000009")>
    <InlineData("Lbl_4", "txt_TourokuNo", "TextBox4_KeyPress", "109")>
    Public Sub SaysAnUnknownNumberIsWrong(ByVal entry As String, ByVal box As String, ByVal handler As String, ByVal code As String)
        Dim screen As Form = Ui.FromMenu(Of Form)(entry)
        ' Controls.Find with True also searches nested containers, so the box is found wherever it
        ' sits on either screen.
        Scan(screen, DirectCast(screen.Controls.Find(box, True)(0), TextBox), handler, code)

        Assert.Equal({"にゅうりょくされたばんごうが、まちがっています。"}, Ui.Messages)
        ' An unknown number leaves the summary line empty.
        Assert.Equal("", screen.Controls.Find("LBL", True)(0).Text)
    End Sub

    <Fact>
    Public Sub TakesLettersInTheBookNumberBoxWithoutFailing()
        Dim history As frm_22_Rireki = Ui.FromMenu(Of frm_22_Rireki)("Lbl_4")
        Scan(history, history.txt_TourokuNo, "TextBox4_KeyPress", "ABC")

        ' Letters in the book number box clear both the number and the title, and no error is
        ' raised.
        Assert.Equal({"", ""}, {history.txt_TourokuNo.Text, history.txt_Syomei.Text})
    End Sub

    <Fact>
    Public Sub ShowsWhoBorrowedABook()
        Loan(101, 1000001, Today.AddDays(-20), Today.AddDays(-13), Today.AddDays(-15))
        ' Copy 101 has two borrowers, one who returned it and one who still has it. The loan of
        ' 102 must not appear in 101's history.
        Loan(101, 1000002, Today.AddDays(-2), Today.AddDays(5), Nothing)
        Loan(102, 2000001, Today.AddDays(-2), Today.AddDays(12), Nothing)
        Dim history As frm_22_Rireki = Ui.FromMenu(Of frm_22_Rireki)("Lbl_4")
        history.txt_Date1.Text = Today.AddDays(-60).ToString("yyyy/MM/dd")
        Scan(history, history.txt_TourokuNo, "TextBox4_KeyPress", "101")

        Assert.Equal("ぐりとぐら", history.txt_Syomei.Text)
        ' △ marks the borrower who still has the book and ○ the one who returned it, giving 2
        ' people in all.
        Assert.Equal("△1000002,○1000001", String.Join(",", history.tblRireki.Rows.Cast(Of DataRow)().Select(Function(r) r("状況") & r("生徒番号"))))
        Assert.Equal("このほんをかりた人は、2人です。", history.LBL.Text)
    End Sub

    ''' <summary>Opens the map and scans a pupil's card after the pupil borrowed that many books today.</summary>
    Private Function ShowMap(ByVal books As Integer) As frm_05_Map
        ' With 区間冊数 set to 1, each book borrowed counts as one step on the map.
        Db.Exec("UPDATE Ｔ＿基本情報 SET 区間冊数 = 1 WHERE ID = 1")
        For i As Integer = 1 To books
            ' The same copy is lent and returned today once per book, so the pupil has that many
            ' loans today.
            Loan(101, 1000001, Today, Today.AddDays(7), Today)
        Next
        Dim map As frm_05_Map = Ui.FromMenu(Of frm_05_Map)("Lbl_5")
        map.txt_No.Text = "1000001"
        Ui.Raise(map, "txt_No_Validated", map.txt_No, EventArgs.Empty)
        Application.DoEvents()
        Return map
    End Function

    <Theory>
    <InlineData("1000001")>
    <InlineData("1000009")>
    Public Sub TheMapTakesCardAfterCardTypedWithEnterAlone(ByVal firstCard As String)
        ' The test runs with a known first card and with an unknown one. Either way, the second
        ' card must be read and the map must stay open.
        Dim map As frm_05_Map = Ui.FromMenu(Of frm_05_Map)("Lbl_5")
        map.txt_No.Focus()
        Ui.TypeKeys(map, firstCard)
        Ui.TypeKeys(map, "1000002")

        Assert.Equal("すずき　はなこ", map.lbl_Name.Text)
        Assert.True(map.Visible)
    End Sub

    <Fact>
    Public Sub TheMapDrawsALegForEachStep()
        Dim map As frm_05_Map = ShowMap(3)

        ' Three books give a count of 3, lap 1 and step 3.
        Assert.Equal({"3", "1", "3"}, {map.txt_Count.Text, map.txt_WorldCount.Text, map.txt_WorkPoint.Text})
        Dim route As Bitmap = DirectCast(map.PictureBox3.Image, Bitmap)
        ' One pixel on this row of the route image must be solid red, and another must be fully
        ' transparent.
        Assert.Equal(Color.Red.ToArgb(), route.GetPixel(82, 330).ToArgb())
        Assert.Equal(0, route.GetPixel(500, 330).A)
    End Sub

    <Fact>
    Public Sub TheMapStartsTheNextLapAfterTwentySteps()
        Dim map As frm_05_Map = ShowMap(21)

        ' At 20 steps a lap, the 21st book starts lap 2 at step 1, and Timer1 is running.
        Assert.Equal({"21", "2", "1"}, {map.txt_Count.Text, map.txt_WorldCount.Text, map.txt_WorkPoint.Text})
        Assert.True(map.Timer1.Enabled)
    End Sub

    <Fact>
    Public Sub PrintsTheCertificateOfThePupilsLeg()
        Dim map As frm_05_Map = ShowMap(3)
        Dim shown As New List(Of String)
        Ui.WhenShown(Of frm_05_Map_Print1)(Sub(preview)
                                               ' The handler collects the first sheet's name, every
                                               ' cell's text row by row, and the picture count,
                                               ' then closes the preview.
                                               Dim page As NPOI.SS.UserModel.ISheet = preview.ViewerControl1.Document.GetSheetAt(0)
                                               shown.Add(page.SheetName)
                                               For Each row As NPOI.SS.UserModel.IRow In page
                                                   shown.AddRange(row.Cells.Select(Function(c) c.ToString()))
                                               Next
                                               shown.Add(CStr(preview.ViewerControl1.Document.GetAllPictures().Count))
                                               preview.Close()
                                           End Sub)
        Ui.Click(map, "Button5_Click", map.Button5)

        ' The expected items are sheet 1, today's date, a blank cell, grade 3, class 2 and the
        ' pupil's name, then 3 and 1, and a picture count of one.
        Assert.Equal({"1", Today.ToString("yyyy/MM/dd"), "", "3", "2", "やまだ　たろう", "3", "1", "1"}, shown)
    End Sub

End Class

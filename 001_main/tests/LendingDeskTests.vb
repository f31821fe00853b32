Imports System.ComponentModel

''' <summary>The lending desk (本をかりる・かえす), opened from the main menu.</summary>
Public Class LendingDeskTests

    ''' <summary>
    ''' The desk under test; OpenDesk sets it, and Scan, Enter and the assertions all read it, so
    ''' each test opens the desk before touching its controls.
    ''' </summary>
    Private m_Desk As frm_21_Rental
    ''' <summary>With no number ranges the desk takes the borrower and the book in separate boxes.</summary>
    Private Const UseSeparateBoxes As String = "UPDATE Ｔ＿基本情報 SET 蔵書スタート番号 = 0, 蔵書エンド番号 = 0, 生徒スタート番号 = 0, 生徒エンド番号 = 0 WHERE ID = 1"

    ''' <summary>
    ''' xUnit creates a new instance of the class for every test, so this constructor runs before
    ''' each one.
    ''' </summary>
    Public Sub New()
        Ui.Reset()
        Db.Reset()
    End Sub

    ''' <summary>Starts the program and opens the desk from the main menu.</summary>
    Private Sub OpenDesk()
        m_Desk = Ui.FromMenu(Of frm_21_Rental)("Lbl_1")
    End Sub

    ''' <summary>Scans a code into the single code box, as the barcode reader does.</summary>
    Private Sub Scan(ByVal code As String)
        ' Scan always uses the combined code box; the tests with separate borrower and book boxes
        ' type keys instead.
        Enter(m_Desk.txt_AllCode, "txt_AllCode", code)
    End Sub

    <Fact>
    Public Sub LendsABookToAPupil()
        ' Pupil 1000001 reserves title 1, dated yesterday. Lending copy 101 to that same pupil
        ' must clear the reservation, as the count of zero below checks.
        Db.Exec("INSERT INTO Ｔ＿予約 (予約日, ID, 生徒番号) VALUES (@p0, 1, 1000001)", Now.AddDays(-1))
        OpenDesk()
        ' Right after opening, the message line must already hold message 2, before any code is
        ' read.
        Assert.Equal(Db.Scalar("SELECT メッセージ FROM Ｔ＿メッセージ WHERE ID = 2"), m_Desk.Mssage.Text)
        Scan("1000001")
        Scan("101")

        Assert.Equal(1, Db.Scalar("SELECT COUNT(*) FROM Ｔ＿貸出 WHERE 生徒番号 = 1000001 AND 登録番号 = 101 AND 貸出中フラグ = 1"))
        ' The due date may fall 7 to 10 days out, which leaves room for it to be moved past closed
        ' days.
        Assert.InRange(CDate(Db.Scalar("SELECT 返却予定日 FROM Ｔ＿貸出")), Today.AddDays(7), Today.AddDays(10))
        Assert.Equal(0, Db.Scalar("SELECT COUNT(*) FROM Ｔ＿予約"))
        ' txt_Rental shows the pupil's loan count as text, and the history table holds one row for
        ' the new loan.
        Assert.Equal("1", m_Desk.txt_Rental.Text)
        Assert.Equal(1, m_Desk.m_tblRental.Rows.Count)
        Assert.Empty(Ui.Messages)
    End Sub

    <Fact>
    Public Sub TakesARunOfScansTypedWithEnterAlone()
        OpenDesk()
        m_Desk.txt_AllCode.Focus()
        ' One run of seven codes: a pupil, 999, two books, F000000001, the pupil again and a third
        ' book. The run must end with three books on loan.
        For Each code As String In {"1000001", "999", "101", "102", "F000000001", "1000001", "201"}
            Ui.TypeKeys(m_Desk, code)
        Next
        Assert.Equal(3, Db.Scalar("SELECT COUNT(*) FROM Ｔ＿貸出 WHERE 貸出中フラグ = 1"))

        ' F000000002 switches to returning, and 101 and 102 go back, so 201 must be the only loan
        ' left.
        For Each code As String In {"F000000002", "101", "102"}
            Ui.TypeKeys(m_Desk, code)
        Next
        Assert.Equal(201.0, Db.Scalar("SELECT 登録番号 FROM Ｔ＿貸出 WHERE 貸出中フラグ = 1"))
    End Sub

    <Fact>
    Public Sub LendsAndReturnsWithSeparateBorrowerAndBookBoxes()
        ' This runs before OpenDesk, so the desk sees the zeroed ranges when it opens.
        Db.Exec(UseSeparateBoxes)
        OpenDesk()
        ' The codes go borrower, book, borrower, book. Each book goes to the borrower typed just
        ' before it.
        For Each code As String In {"1000001", "101", "1000002", "201"}
            Ui.TypeKeys(m_Desk, code)
        Next
        Assert.Equal(1, Db.Scalar("SELECT COUNT(*) FROM Ｔ＿貸出 WHERE 生徒番号 = 1000001 AND 登録番号 = 101 AND 貸出中フラグ = 1"))
        Assert.Equal(1, Db.Scalar("SELECT COUNT(*) FROM Ｔ＿貸出 WHERE 生徒番号 = 1000002 AND 登録番号 = 201 AND 貸出中フラグ = 1"))

        ' After F000000002, 101 and 201 are both returned, whoever borrowed them.
        For Each code As String In {"F000000002", "101", "201"}
            Ui.TypeKeys(m_Desk, code)
        Next
        Assert.Equal(0, Db.Scalar("SELECT COUNT(*) FROM Ｔ＿貸出 WHERE 貸出中フラグ = 1"))
        Assert.Equal("かえしました。", m_Desk.lbl_action.Text)
    End Sub

    ''' <summary>Picks class 3-2 in the class-lending dialog when F6 opens it.</summary>
    Private Sub PickClass3_2WhenAsked()
        ' This is registered before the F000000006 scan that opens the dialog. Index 1 of the
        ' class list is class 3-2, and btn_Find confirms the choice.
        Ui.WhenShown(Of frm_ClassRental)(Sub(dialog)
                                             dialog.cmb_Class.SelectedIndex = 1
                                             Ui.Click(dialog, "btn_Find_Click", dialog.btn_Find)
                                         End Sub)
    End Sub

    ''' <summary>Types a code into one of the separate boxes and leaves it.</summary>
    Private Sub Enter(ByVal box As TextBox, ByVal name As String, ByVal code As String)
        box.Text = code
        ' Validating comes before Validated, as when focus leaves a box in Windows Forms. A new
        ' CancelEventArgs has Cancel False, so validation goes ahead.
        Ui.Raise(m_Desk, name & "_Validating", box, New CancelEventArgs)
        Ui.Raise(m_Desk, name & "_Validated", box, EventArgs.Empty)
        ' Lets queued window messages run before the caller checks the form.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub DueDateFollowsTheBorrowersTypeAndSkipsClosedDays()
        Dim pupilsDue As Date = Today.AddDays(7)
        ' The pupil's plain due day and the day after it are both closed, so the pupil's loan must
        ' land at least two days later.
        Db.Exec("INSERT INTO Ｔ＿休館日マスタ (休館日) VALUES (@p0), (@p1)", pupilsDue, pupilsDue.AddDays(1))
        OpenDesk()
        Scan("1000001")
        Scan("101")
        ' The second borrower, 2000001, is held to a 14 to 17 day loan, while pupil 1000001 is
        ' held near 7 days.
        Scan("2000001")
        Scan("201")

        Dim due As Date = CDate(Db.Scalar("SELECT 返却予定日 FROM Ｔ＿貸出 WHERE 生徒番号 = 1000001"))
        ' Today + 7 and Today + 8 are closed, so the earliest allowed due date is Today + 9. The
        ' upper bound, Today + 12, leaves room for more skipped days.
        Assert.InRange(due, pupilsDue.AddDays(2), pupilsDue.AddDays(5))
        Assert.InRange(CDate(Db.Scalar("SELECT 返却予定日 FROM Ｔ＿貸出 WHERE 生徒番号 = 2000001")), Today.AddDays(14), Today.AddDays(17))
    End Sub

    <Fact>
    Public Sub DueDateSkipsTheEquinoxes()
        OpenDesk()

        ' A due date of 20 March 2026 becomes 21 March, and 23 September 2026 becomes 24
        ' September.
        Assert.Equal(#3/21/2026#, Ui.Raise(m_Desk, "HenkyakubiEncyou", #3/20/2026#))
        Assert.Equal(#9/24/2026#, Ui.Raise(m_Desk, "HenkyakubiEncyou", #9/23/2026#))
    End Sub

    <Fact>
    Public Sub ReturnsABookAndSaysWhenItIsReserved()
        OpenDesk()
        Scan("1000001")
        Scan("101")
        ' The reservation is added after the loan, so lending could not clear it, and it is still
        ' there when 101 comes back.
        Db.Exec("INSERT INTO Ｔ＿予約 (予約日, ID, 生徒番号) VALUES (@p0, 1, 1000002)", Now)
        Scan("F000000002")
        Scan("101")

        ' A current-year return keeps the loan row, clears its on-loan flag and sets today as the
        ' return date.
        Assert.Equal(Today, Db.Scalar("SELECT 返却年月日 FROM Ｔ＿貸出 WHERE 登録番号 = 101 AND 貸出中フラグ = 0"))
        Assert.Equal("かえしました。", m_Desk.lbl_action.Text)
        Assert.StartsWith("予約資料が返却されました。", m_Desk.Mssage.Text)
    End Sub

    <Fact>
    Public Sub ReturnsALoanOfThePreviousYear()
        ' This loan is written with KanendoExec and later checked with KanendoScalar, not through
        ' the Exec and Scalar calls used elsewhere.
        Db.KanendoExec("INSERT INTO Ｔ＿貸出 (登録番号, 生徒番号, 学科, 学年, クラス, 貸出中フラグ, 貸出年月日, 返却予定日, 生徒氏名, 書名) " &
                       "VALUES (201, 1000001, '', 3, '2', 1, '2026/03/10', '2026/03/17', 'やまだ　たろう', 'はらぺこあおむし')")
        OpenDesk()
        Scan("F000000002")
        Scan("201")

        ' Unlike a current-year return, which keeps the row, this row must be gone after the
        ' return.
        Assert.Equal(0, Db.KanendoScalar("SELECT COUNT(*) FROM Ｔ＿貸出 WHERE 登録番号 = 201"))
        Assert.Equal("かえしました。", m_Desk.lbl_action.Text)
    End Sub

    <Fact>
    Public Sub RefusesWhatMayNotBeLent()
        ' Pupils may borrow only one book, and 帯出禁止フラグ is set on the settings row. Copy 102 is
        ' flagged through 不明図書フラグ.
        Db.Exec("UPDATE Ｔ＿基本情報 SET 帯出禁止フラグ = 1, [最大貸出可能冊数(生徒）] = 1 WHERE ID = 1")
        Db.Exec("UPDATE Ｔ＿図書 SET 不明図書フラグ = 1 WHERE 登録番号 = 102")
        OpenDesk()
        ' 1000009 is no pupil, so the first message is the unknown-pupil text.
        Scan("1000009")
        Dim said As New List(Of String) From {m_Desk.Mssage.Text}
        For Each book As String In {"301", "401", "102", "201", "101"}
            ' The pupil is read again before each book, so every attempt starts from the same
            ' borrower.
            Scan("1000001")
            Scan(book)
            said.Add(m_Desk.Mssage.Text)
        Next

        ' 301, 401 and flagged 102 are refused. 201 becomes the one allowed loan, with an empty
        ' message. 101 would then be a second book against a limit of one, which gives the 2冊目
        ' refusal.
        Assert.Equal({"ばんごうのせいとはいません。", "この本は、かしだすことができません。", "この本は、かしだすことができません。",
                      "この本は、かしだすことができません。", "", "貸出冊数の制限をこえています。貸し出せません。2冊目"}, said)
        Assert.Equal(201.0, Db.Scalar("SELECT 登録番号 FROM Ｔ＿貸出"))
    End Sub

    <Fact>
    Public Sub RefusesLendingInARestrictionPeriod()
        ' The restriction period runs from yesterday to tomorrow and so covers today. No loan may
        ' be written, and the message line keeps message 2.
        Db.Exec("UPDATE Ｔ＿基本情報 SET 長期スタート2 = @p0, 長期エンド2 = @p1 WHERE ID = 1", Today.AddDays(-1), Today.AddDays(1))
        OpenDesk()
        Scan("1000001")
        Scan("101")

        Assert.Equal(0, Db.Scalar("SELECT COUNT(*) FROM Ｔ＿貸出"))
        Assert.Equal(Db.Scalar("SELECT メッセージ FROM Ｔ＿メッセージ WHERE ID = 2"), m_Desk.Mssage.Text)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub LendsToAClassByKeysAlone(ByVal separateBoxes As Boolean)
        ' Both box layouts must give the same class lending.
        If separateBoxes Then Db.Exec(UseSeparateBoxes)
        OpenDesk()
        PickClass3_2WhenAsked()
        For Each code As String In {"F000000006", "101", "201"}
            Ui.TypeKeys(m_Desk, code)
        Next

        Assert.Equal("*クラス貸出*", m_Desk.txt_Simei.Text)
        ' Class loans are stored with 生徒番号 0, grade 3 and class '2'. Books 101 and 201 must both
        ' be lent this way.
        Assert.Equal(2, Db.Scalar("SELECT COUNT(*) FROM Ｔ＿貸出 WHERE 生徒番号 = 0 AND 学年 = 3 AND クラス = '2' AND 貸出中フラグ = 1"))
    End Sub

    <Theory>
    <InlineData("ヤマダ", "", 0, "1000001", "やまだ　たろう")>
    <InlineData("", "3 年 2 組 ", 1, "1000002", "すずき　はなこ")>
    Public Sub TakesTheBorrowerPickedFromTheSearch(ByVal name As String, ByVal klass As String, ByVal row As Integer, ByVal no As String, ByVal fullName As String)
        OpenDesk()
        ' The dialog first lists class 3-2 and picks row 1, then searches again with the theory's
        ' name or class. The borrower taken must come from the second result, not the first.
        Ui.WhenShown(Of frm_Etc_UserSearch)(Sub(dialog)
                                                ' The trailing space is part of the item text. A
                                                ' string that is not among the combo's items selects
                                                ' nothing.
                                                dialog.cmb_ClassMeibo.SelectedItem = "3 年 2 組 "
                                                Ui.Click(dialog, "btn_Search_Click", dialog.btn_Search)
                                                Ui.ClickCell(dialog.DG_User, 1, 0)
                                                dialog.txt_NameMeibo.Text = name
                                                dialog.cmb_ClassMeibo.SelectedItem = klass
                                                Ui.Click(dialog, "btn_Search_Click", dialog.btn_Search)
                                                Ui.ClickCell(dialog.DG_User, row, 0)
                                                Ui.Click(dialog, "btn_Find_Click", dialog.btn_Find)
                                            End Sub)
        Ui.Click(m_Desk, "btn_Search2_Click", m_Desk.btn_Search2)

        Assert.Equal(no, m_Desk.txt_GuestCode.Text)
        Assert.Equal(fullName, m_Desk.txt_Simei.Text)
    End Sub

    <Fact>
    Public Sub ExtendsAndCancelsALoanFromTheHistory()
        OpenDesk()
        Scan("1000001")
        Scan("101")
        Dim due As Date = CDate(Db.Scalar("SELECT 返却予定日 FROM Ｔ＿貸出"))
        ' The third column from the right of the history extends the loan.
        m_Desk.dgHistory.CurrentCell = New DataGridCell(0, m_Desk.m_tblRental.Columns.Count - 3)
        Ui.Click(m_Desk, "dgHistory_Click", m_Desk.dgHistory)

        Dim extended As Date = CDate(Db.Scalar("SELECT 返却予定日 FROM Ｔ＿貸出"))
        ' The extension adds 7 to 10 days to the previous due date, not to today.
        Assert.InRange(extended, due.AddDays(7), due.AddDays(10))
        Assert.Equal("やまだ　たろうさんのへんきゃく日をのばしました。", m_Desk.Mssage.Text)

        ' The second column from the right cancels the loan, which removes its row altogether.
        m_Desk.dgHistory.CurrentCell = New DataGridCell(0, m_Desk.m_tblRental.Columns.Count - 2)
        Ui.Click(m_Desk, "dgHistory_Click", m_Desk.dgHistory)
        Assert.Equal(0, Db.Scalar("SELECT COUNT(*) FROM Ｔ＿貸出"))
    End Sub

    <Fact>
    Public Sub NextLoanTakesTheChosenLoanDateAndDueDate()
        OpenDesk()
        Scan("1000001")
        ' Button1 is clicked before the dates change. The loan date is set before F000000005, and
        ' the due date after it.
        Ui.Click(m_Desk, "Button1_Click", m_Desk.Button1)
        m_Desk.dtp_Now.Value = Today.AddDays(-2)
        Scan("F000000005")
        m_Desk.dtp_HenkouYotei.Value = Today.AddDays(30)
        ' The due date is read back from the picker after it is set. It only needs to lie within
        ' three days after Today + 30.
        Dim due As Date = m_Desk.dtp_HenkouYotei.Value
        Scan("101")

        Assert.Equal(Today.AddDays(-2), Db.Scalar("SELECT 貸出年月日 FROM Ｔ＿貸出"))
        Assert.Equal(due, Db.Scalar("SELECT 返却予定日 FROM Ｔ＿貸出"))
        Assert.InRange(due, Today.AddDays(30), Today.AddDays(33))
    End Sub

    <Fact>
    Public Sub UndoesABackDatedLoanToAPupilOrAClass()
        OpenDesk()
        Ui.Click(m_Desk, "Button1_Click", m_Desk.Button1)
        ' Back-dating happens before the pupil is read, and it still holds for the later class
        ' loan without another click.
        m_Desk.dtp_Now.Value = Today.AddDays(-7)
        Scan("1000001")
        Scan("101")
        Assert.Equal(Today.AddDays(-7), Db.Scalar("SELECT 貸出年月日 FROM Ｔ＿貸出"))
        ' F000000004 undoes the back-dated loan entirely, leaving no loan rows.
        Scan("F000000004")
        Assert.Equal(0, Db.Scalar("SELECT COUNT(*) FROM Ｔ＿貸出"))

        PickClass3_2WhenAsked()
        Scan("F000000006")
        Scan("101")
        Assert.Equal(Today.AddDays(-7), Db.Scalar("SELECT 貸出年月日 FROM Ｔ＿貸出 WHERE 生徒番号 = 0"))
        Scan("F000000004")
        Assert.Equal(0, Db.Scalar("SELECT COUNT(*) FROM Ｔ＿貸出"))
    End Sub

    <Fact>
    Public Sub ShowsTheBorrowersReservations()
        Db.Exec("INSERT INTO Ｔ＿予約 (予約日, ID, 生徒番号) VALUES (@p0, 2, 1000001)", Now.AddDays(-1))
        OpenDesk()
        Scan("1000001")
        Dim popup As Form2 = Ui.OpenForm(Of Form2)()

        ' The reservations page is written in Shift_JIS under Database and must list title 2,
        ' はらぺこあおむし.
        Assert.Contains("はらぺこあおむし", IO.File.ReadAllText(IO.Path.Combine(Application.StartupPath, "Database", "Yoyaku.html"), System.Text.Encoding.GetEncoding("Shift_JIS")))
    End Sub

    <Fact>
    Public Sub UndoesTheLastLoanAndTheLastReturn()
        Db.Exec("INSERT INTO Ｔ＿予約 (予約日, ID, 生徒番号) VALUES (@p0, 1, 1000001)", Now.AddDays(-1))
        OpenDesk()
        Scan("1000001")
        Scan("101")
        ' Lending 101 to the reserving pupil used up the reservation of title 1.
        Assert.Equal(0, Db.Scalar("SELECT COUNT(*) FROM Ｔ＿予約"))
        Scan("F000000004")

        Assert.Equal(0, Db.Scalar("SELECT COUNT(*) FROM Ｔ＿貸出"))
        ' Undoing the loan must bring back the reservation it used up, with the same pupil and
        ' title.
        Assert.Equal(1, Db.Scalar("SELECT COUNT(*) FROM Ｔ＿予約 WHERE 生徒番号 = 1000001 AND ID = 1"))
        Assert.Equal("やまだ　たろうさんの貸出を取り消しました。", m_Desk.Mssage.Text)

        Scan("1000001")
        Scan("201")
        Scan("F000000002")
        Scan("201")
        Scan("F000000004")
        ' This undo reverses a return: 201 is back on loan with no return date.
        Assert.Equal(1, Db.Scalar("SELECT COUNT(*) FROM Ｔ＿貸出 WHERE 登録番号 = 201 AND 貸出中フラグ = 1 AND 返却年月日 IS NULL"))
    End Sub

End Class

Imports System.ComponentModel

''' <summary>The lending desk (本をかりる・かえす), opened from the main menu.</summary>
Public Class LendingDeskTests

    Private ReadOnly m_Desk As frm_21_Rental

    Public Sub New()
        Db.Reset()
        Ui.Reset()
        Dim menu As frm_01_Main = Global.main.My.MyProject.Forms.frm_01_Main
        menu.Show()
        Ui.Click(menu, "Lbl_1_Click", menu.Lbl_1)
        m_Desk = Ui.OpenForm(Of frm_21_Rental)()
    End Sub

    ''' <summary>Scans a code into the single code box, as the barcode reader does.</summary>
    Private Sub Scan(ByVal code As String)
        m_Desk.txt_AllCode.Text = code
        Ui.Raise(m_Desk, "txt_AllCode_Validating", m_Desk.txt_AllCode, New CancelEventArgs)
        Ui.Raise(m_Desk, "txt_AllCode_Validated", m_Desk.txt_AllCode, EventArgs.Empty)
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub LendsABookToAPupil()
        Scan("1000001")
        Scan("101")

        Assert.Equal(1, Db.Scalar("SELECT COUNT(*) FROM Ｔ＿貸出 WHERE 生徒番号 = 1000001 AND 登録番号 = 101 AND 貸出中フラグ = 1"))
        Assert.Empty(Ui.Messages)
    End Sub

    <Fact>
    Public Sub ReturnsABookAndSaysWhenItIsReserved()
        Scan("1000001")
        Scan("101")
        Db.Exec("INSERT INTO Ｔ＿予約 (予約日, ID, 生徒番号) VALUES (@p0, 1, 1000002)", Now)
        Scan("F000000002")
        Scan("101")

        Assert.Equal(Today, Db.Scalar("SELECT 返却年月日 FROM Ｔ＿貸出 WHERE 登録番号 = 101 AND 貸出中フラグ = 0"))
        Assert.Equal("かえしました。", m_Desk.lbl_action.Text)
        Assert.StartsWith("予約資料が返却されました。", m_Desk.Mssage.Text)
    End Sub

    <Fact>
    Public Sub ReturnsALoanOfThePreviousYear()
        Db.KanendoExec("INSERT INTO Ｔ＿貸出 (登録番号, 生徒番号, 学科, 学年, クラス, 貸出中フラグ, 貸出年月日, 返却予定日, 生徒氏名, 書名) " &
                       "VALUES (201, 1000001, '', 3, '2', 1, '2026/03/10', '2026/03/17', 'やまだ　たろう', 'はらぺこあおむし')")
        Scan("F000000002")
        Scan("201")

        Assert.Equal(0, Db.KanendoScalar("SELECT COUNT(*) FROM Ｔ＿貸出 WHERE 登録番号 = 201"))
        Assert.Equal("かえしました。", m_Desk.lbl_action.Text)
    End Sub

End Class

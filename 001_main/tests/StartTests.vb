''' <summary>The program's start (the main menu) and the shared rules the jobs rest on.</summary>
Public Class StartTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with all forms closed, the
    ''' shipped config and base-info row restored, no recorded messages and the small library
    ''' reloaded.
    ''' </summary>
    Public Sub New()
        Ui.Reset()
        Db.Reset()
    End Sub

    <Fact>
    Public Sub MainMenuShowsSchoolNameAndScrollingLibraryMessage()
        Dim menu As frm_01_Main = Global.main.My.MyProject.Forms.frm_01_Main
        menu.Show()
        Dim message As String = CStr(Db.Scalar("SELECT メッセージ FROM Ｔ＿メッセージ WHERE ID = 2"))
        Dim until As Date = Now.AddSeconds(5)
        ' The box can still be empty right after Show, so messages are pumped for at most five
        ' seconds.
        Do While menu.TextBox1.Text = "" AndAlso Now < until
            Application.DoEvents()
        Loop

        Assert.Equal(Db.Scalar("SELECT 学校名 FROM Ｔ＿基本情報 WHERE ID = 1"), menu.Label9.Text)
        ' DayOfWeek is 0 for Sunday, so it indexes the string directly: Wednesday (3) gives 水.
        Assert.Equal("日月火水木金土".Substring(Today.DayOfWeek, 1), menu.Label5.Text)
        ' xUnit takes the expected start first, so the stored message must begin with the shown
        ' text, which may be only a prefix of it.
        Assert.StartsWith(menu.TextBox1.Text, message)
        Assert.True(menu.Lbl_1.Enabled AndAlso menu.Lbl_5.Enabled)
        Assert.Empty(Ui.Messages)
    End Sub

    <Fact>
    Public Sub BaseInfoIsReadFromTheSettingsRow()
        Db.Exec("UPDATE Ｔ＿基本情報 SET 集計名1 = '1学期', [個人貸出期間(職員）] = 21, 貸出返却画面クリア時間 = 30, 自動返却貸出 = 1 WHERE ID = 1")
        Dim info As BaseInfo

        Assert.True(New clsCommon().GetBaseinfo(info, ""))
        Assert.Equal("1学期", info.gTotal1.Total1Title)
        Assert.Equal(21, info.gIndiviRentalPeriod.IndRenPer_S02)
        ' The setting of 30 is read back as 30000, a factor of a thousand.
        Assert.Equal(30000, info.ClearTime)
        Assert.True(info.AutoReturn)
    End Sub

    <Fact>
    Public Sub WhereConditionsTakeTheFormTheirValuesAsk()
        Assert.Equal(" = '913'", MC.Str.ConvWhereCondition("913"))
        Assert.Equal(" LIKE '%ぐり%'", MC.Str.ConvWhereCondition("*ぐり*", Nothing, Nothing))
        Assert.Equal(" LIKE '913%'", MC.Str.ConvWhereCondition("913%"))
        Assert.Equal(" BETWEEN '2024/04/01' AND '2025/03/31'", MC.Str.ConvWhereCondition("2024/04/01", "2025/03/31"))
        ' With both bounds given, the operator is ignored and BETWEEN still results.
        Assert.Equal(" BETWEEN '2024/04/01' AND '2025/03/31'", MC.Str.ConvWhereCondition("2024/04/01", "2025/03/31", ">"))
        Assert.Equal(" >= '2024/04/01'", MC.Str.ConvWhereCondition("2024/04/01", "", ">"))
        Assert.Equal(" <= '2025/03/31'", MC.Str.ConvWhereCondition("", "2025/03/31", "<"))
        ' The blank entry is dropped and each remaining condition is put in parentheses.
        Assert.Equal("(a = 1) AND (b = 2)", MC.Str.ConvWhereAddOfAnd(New ArrayList({"a = 1", "", "b = 2"})))
        Assert.Equal("(a = 1) OR (b = 2)", MC.Str.ConvWhereAddOfOr(New ArrayList({"a = 1", "b = 2"})))
    End Sub

    <Fact>
    Public Sub BlankTextIsNull()
        Assert.True(MC.Str.IsNull(Nothing))
        ' Half-width and full-width spaces both count as blank.
        Assert.True(MC.Str.IsNull(" 　"))
        Assert.False(MC.Str.IsNull("0"))
    End Sub

    <Fact>
    Public Sub WarekiUsesTheEraOfTheDate()
        Assert.Equal("令和6年5月1日", MC.Str.GetWareki(#5/1/2024#))
        Assert.Equal("平成31年4月30日", MC.Str.GetWareki(#4/30/2019#))
    End Sub

    <Fact>
    Public Sub CheckDigitSettingPicksHowCodesAreCut()
        Dim flags As New List(Of String)
        For Each setting As Integer In {0, 1, 2}
            Db.Exec("UPDATE Ｔ＿基本情報 SET CD有無 = @p0 WHERE ID = 1", setting)
            flags.Add(MC.Ctr.GetCD_FLG() & "/" & MC.Ctr.GetCute_CD_FLG())
        Next
        ' Setting 0 turns neither flag on, 1 only the first and 2 only the second.
        Assert.Equal({"False/False", "True/False", "False/True"}, flags)
    End Sub

End Class

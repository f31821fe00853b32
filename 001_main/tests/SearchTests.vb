''' <summary>The book search (本をさがす), opened from the main menu, and what it opens.</summary>
Public Class SearchTests

    Public Sub New()
        Ui.Reset()
        Db.Reset()
    End Sub

    ''' <summary>Starts the program and opens the search from the main menu.</summary>
    Private Function OpenSearch(Of T As Form)() As T
        Dim menu As frm_01_Main = Global.main.My.MyProject.Forms.frm_01_Main
        menu.Show()
        Ui.Click(menu, "Lbl_2_Click", menu.Lbl_2)
        Return Ui.OpenForm(Of T)()
    End Function

    ''' <summary>Presses the keys of the children's on-screen keyboard.</summary>
    Private Sub Type(ByVal search As Form1, ByVal text As String)
        For Each c As Char In text
            Dim key As Control = AllControls(search).First(Function(k) TypeOf k Is M_Button.M_Button AndAlso k.Text = c.ToString AndAlso k.Visible)
            search.ActiveControl = key
            DirectCast(key, Button).PerformClick()
        Next
    End Sub

    Private Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    <Fact>
    Public Sub ChildrenFindBooksWithTheOnScreenKeyboard()
        Dim search As Form1 = OpenSearch(Of Form1)()
        Ui.Raise(search, "txt_Syomei_GotFocus", search.txt_Syomei, EventArgs.Empty)
        Type(search, "あおむし")
        Ui.Click(search, "M_Serach_Click", search.but_search)

        Assert.Equal("はらぺこあおむし", search.tblSearch.Rows(0)("書名"))
        Assert.EndsWith("Zoom.bmp", CStr(search.tblSearch.Rows(0)("詳細")))
        Assert.Equal("本のかず　-　[ 1 / 1 ]", search.Grid_Search.CaptionText)
    End Sub

    <Fact>
    Public Sub ChosenSortOrderIsKeptAndApplied()
        Dim search As Form1 = OpenSearch(Of Form1)()
        Ui.Raise(search, "txt_KeyWord_GotFocus", search.txt_KeyWord, EventArgs.Empty)
        Type(search, "こ")
        Ui.Click(search, "M_Serach_Click", search.but_search)
        search.cob_Narabi1.SelectedIndex = 2
        Ui.Click(search, "but_Decision_Click", search.but_Decision)

        Dim order As New Xml.XmlDocument
        order.Load(IO.Path.Combine(Application.StartupPath, "Database", "NarabikaeKensaku.xml"))
        Assert.Equal("著者名", order.SelectSingleNode("//Personal1").InnerText)
        Assert.Equal({"はらぺこあおむし", "ちいさなうさこちゃん", "ぐりとぐら"}, search.tblSearch.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("書名"))))
    End Sub

    <Fact>
    Public Sub ChildrenFindNothingForAWordNoBookHas()
        Dim search As Form1 = OpenSearch(Of Form1)()
        Ui.Raise(search, "txt_KeyWord_GotFocus", search.txt_KeyWord, EventArgs.Empty)
        Type(search, "かめ")
        Ui.Click(search, "M_Serach_Click", search.but_search)

        Assert.Equal(0, search.tblSearch.Rows.Count)
        Assert.Equal("本のかず　-　[なし]", search.Grid_Search.CaptionText)
        Assert.Equal({"じょうけんにあう本は、ありません"}, Ui.Messages)
    End Sub

End Class

''' <summary>The staff's book search (Mode other than 0) and what it opens.</summary>
Public Class StaffSearchTests

    Private m_Search As frm_14_Search

    Public Sub New()
        Ui.Reset()
        Db.Reset()
        Config.SetSwitch("Mode", "1")
        Dim menu As frm_01_Main = Global.main.My.MyProject.Forms.frm_01_Main
        menu.Show()
        Ui.Click(menu, "Lbl_2_Click", menu.Lbl_2)
        m_Search = Ui.OpenForm(Of frm_14_Search)()
    End Sub

    <Fact>
    Public Sub FindsBooksByItemsJoinedWithAndOr()
        Dim found As New List(Of String)
        For Each query As String() In {New String() {"ぐり", "エリック", "and"}, New String() {"ぐり", "エリック", "or"}, New String() {"ぐりぐら", "", "あいまい"}}
            m_Search.cob_item1.Text = "書名"
            m_Search.txt_start1.Text = query(0)
            m_Search.cob_item2.Text = If(query(1) = "", "", "著者名")
            m_Search.txt_start2.Text = query(1)
            m_Search.lbl_and.Checked = query(2) = "and"
            m_Search.lbl_or.Checked = query(2) = "or"
            m_Search.CheckBox1.Checked = query(2) = "あいまい"
            Ui.Click(m_Search, "but_search_Click", m_Search.but_search)
            found.Add(Ui.ShownRows(m_Search.Grid_Search) & ":" & String.Join(",", m_Search.tblSearch.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("書名"))).OrderBy(Function(t) t)))
        Next

        Assert.Equal({"0:", "2:ぐりとぐら,はらぺこあおむし", "1:ぐりとぐら"}, found)
    End Sub

End Class

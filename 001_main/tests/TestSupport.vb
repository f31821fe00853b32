Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Xml

<Assembly: AssemblyFixture(GetType(main.Tests.LibraryServer))>
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the SQL Server stand-in (stubs/SqlServerStandIn) on a free loopback port with fresh
''' databases for the whole test run, and points the program's SpJrServer.xml, beside the test
''' program, at it.
''' </summary>
Public NotInheritable Class LibraryServer
    Implements IDisposable

    Private ReadOnly m_Process As Process

    ''' <summary>The folder of the repository.</summary>
    Public Shared ReadOnly Property Root As String
        Get
            Dim folder As String = AppContext.BaseDirectory
            Do Until File.Exists(Path.Combine(folder, "SchoolLibrary.slnx"))
                folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
            Loop
            Return folder
        End Get
    End Property

    Public Sub New()
        Dim root As String = LibraryServer.Root
        Dim configuration As String = New DirectoryInfo(AppContext.BaseDirectory).Parent.Name
        Dim server As String = Path.Combine(root, "stubs", "SqlServerStandIn", "bin", configuration, "net10.0", "SqlServerStandIn.dll")
        Dim schema As String = Path.Combine(root, "001_main", "src", "Schema", "SchoolLibrary.sql")
        Dim data As String = Path.Combine(Path.GetTempPath(), "library-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(data)

        Dim psi As New ProcessStartInfo("dotnet", String.Format("""{0}"" --port 0 --data ""{1}"" --schema ""{2}""", server, data, schema))
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        m_Process = Process.Start(psi)
        Dim line As String = m_Process.StandardOutput.ReadLine()
        Dim port As String = line.Substring(line.LastIndexOf(":"c) + 1)

        Dim settings As New XmlDocument
        Dim settingsFile As String = Path.Combine(Application.StartupPath, "SpJrServer.xml")
        settings.Load(settingsFile)
        settings.DocumentElement("DataSource").InnerText = "127.0.0.1," & port
        settings.Save(settingsFile)
        Db.TakeSnapshot()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Process.Kill()
    End Sub

End Class

''' <summary>The test data: the tests' own SQL on the stand-in, through the program's settings.</summary>
Public Module Db

    Private m_BaseInfo As DataTable

    Public Function Exec(ByVal sql As String, ParamArray values() As Object) As Integer
        Return Run(MC.Str.GetServerConnection(), sql, values, Function(cm) cm.ExecuteNonQuery())
    End Function

    Public Function Scalar(ByVal sql As String, ParamArray values() As Object) As Object
        Return Run(MC.Str.GetServerConnection(), sql, values, Function(cm) cm.ExecuteScalar())
    End Function

    Public Function KanendoExec(ByVal sql As String, ParamArray values() As Object) As Integer
        Return Run(MC.Str.GetKanendoConnection(), sql, values, Function(cm) cm.ExecuteNonQuery())
    End Function

    Public Function KanendoScalar(ByVal sql As String, ParamArray values() As Object) As Object
        Return Run(MC.Str.GetKanendoConnection(), sql, values, Function(cm) cm.ExecuteScalar())
    End Function

    Private Function Run(Of T)(ByVal connection As String, ByVal sql As String, ByVal values() As Object, ByVal action As Func(Of SqlCommand, T)) As T
        Using cn As New SqlConnection(connection)
            Dim cm As New SqlCommand(sql, cn)
            For i As Integer = 0 To values.Length - 1
                cm.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cn.Open()
            Return action(cm)
        End Using
    End Function

    Friend Sub TakeSnapshot()
        m_BaseInfo = New DataTable
        Using da As New SqlDataAdapter("SELECT * FROM Ｔ＿基本情報 WHERE ID = 1", MC.Str.GetServerConnection())
            da.Fill(m_BaseInfo)
        End Using
    End Sub

    ''' <summary>
    ''' Empties the loan, reservation, book and borrower tables of both databases, puts back the
    ''' shipped Ｔ＿基本情報 row, and loads a small library: pupils 1000001 and 1000002 (3-2), staff 2000001;
    ''' titles 1 ぐりとぐら (copies 101, 102), 2 はらぺこあおむし (201), 3 ちいさなうさこちゃん (301,
    ''' 帯出禁止), 4 ねないこだれだ (401, 除籍).
    ''' </summary>
    Public Sub Reset()
        For Each table As String In {"Ｔ＿貸出", "Ｔ＿予約", "Ｔ＿予約ランク", "Ｔ＿個人別読書実績", "Ｔ＿休館日マスタ", "Ｔ＿図書", "Ｔ＿図書詳細", "Ｔ＿生徒"}
            Exec("DELETE FROM " & table)
        Next
        KanendoExec("DELETE FROM Ｔ＿貸出")

        Dim row As DataRow = m_BaseInfo.Rows(0)
        Dim sets As New List(Of String)
        Dim values As New List(Of Object)
        For Each column As DataColumn In m_BaseInfo.Columns
            If column.ColumnName <> "ID" Then
                sets.Add("[" & column.ColumnName & "] = @p" & values.Count)
                values.Add(row(column))
            End If
        Next
        Exec("UPDATE Ｔ＿基本情報 SET " & String.Join(", ", sets) & " WHERE ID = 1", values.ToArray())

        AddPupil(1000001, 1, 3, "2", "やまだ　たろう", "ﾔﾏﾀﾞ ﾀﾛｳ")
        AddPupil(1000002, 1, 3, "2", "すずき　はなこ", "ｽｽﾞｷ ﾊﾅｺ")
        AddPupil(2000001, 2, 0, "", "さとう　先生", "ｻﾄｳ ｾﾝｾｲ")
        AddTitle(1, "ぐりとぐら", "ｸﾞﾘﾄｸﾞﾗ", "なかがわ　りえこ")
        AddTitle(2, "はらぺこあおむし", "ﾊﾗﾍﾟｺｱｵﾑｼ", "エリック・カール")
        AddTitle(3, "ちいさなうさこちゃん", "ﾁｲｻﾅｳｻｺﾁｬﾝ", "ディック・ブルーナ")
        AddTitle(4, "ねないこだれだ", "ﾈﾅｲｺﾀﾞﾚﾀﾞ", "せな　けいこ")
        AddCopy(101, 1, 0, 0)
        AddCopy(102, 1, 0, 0)
        AddCopy(201, 2, 0, 0)
        AddCopy(301, 3, 1, 0)
        AddCopy(401, 4, 0, 1)
    End Sub

    Private Sub AddPupil(ByVal no As Double, ByVal kind As Integer, ByVal grade As Integer, ByVal klass As String, ByVal name As String, ByVal kana As String)
        Exec("INSERT INTO Ｔ＿生徒 (生徒番号, 利用者, 学科, 学年, クラス, 出席番号, 性別, 生徒氏名, ふりがな) VALUES (@p0, @p1, '', @p2, @p3, 1, '1', @p4, @p5)",
             no, kind, grade, klass, name, kana)
    End Sub

    Private Sub AddTitle(ByVal id As Integer, ByVal title As String, ByVal kana As String, ByVal author As String)
        Exec("INSERT INTO Ｔ＿図書詳細 (ID, 書名, 書名かな, 著者名, 出版社, 版年, 頁数, 本体価格, ISBN, 内容紹介) VALUES (@p0, @p1, @p2, @p3, 'こどもの本社', 1990, '32', 1000, '', '')",
             id, title, kana, author)
    End Sub

    Private Sub AddCopy(ByVal no As Double, ByVal id As Integer, ByVal notOut As Integer, ByVal withdrawn As Integer)
        Exec("INSERT INTO Ｔ＿図書 (登録番号, ID, 請求番号, 分類記号, 受入日, 帯出禁止フラグ, 除籍フラグ, 不明図書フラグ) VALUES (@p0, @p1, '913ナ', '913', '2020/04/01', @p2, @p3, 0)",
             no, id, notOut, withdrawn)
    End Sub

End Module

''' <summary>Drives the program's forms as a user would, through their own event handlers.</summary>
Public Module Ui

    ''' <summary>The texts of the message boxes that were shown, oldest first.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>The answer given to the next message boxes.</summary>
    Public Answer As DialogResult = DialogResult.OK
    Private ReadOnly m_Pending As New List(Of Func(Of Form, Boolean))
    Private WithEvents m_Watch As Timer

    ''' <summary>
    ''' What a user does in the next dialog of type T (a form the program shows modally). It runs
    ''' from the dialog's message loop, where the watch can still answer its message boxes.
    ''' </summary>
    Public Sub WhenShown(Of T As Form)(ByVal action As Action(Of T))
        m_Pending.Add(Function(f As Form)
                          If TypeOf f IsNot T OrElse Not f.Visible Then Return False
                          f.BeginInvoke(New Action(Sub() action(DirectCast(f, T))))
                          Return True
                      End Function)
    End Sub

    ''' <summary>Closes every form and starts watching for message boxes afresh.</summary>
    Public Sub Reset()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
        Application.DoEvents()
        Config.Reset()
        Messages.Clear()
        m_Pending.Clear()
        Answer = DialogResult.OK
        ' A new watch on the thread that runs this test, whose message loop drives it.
        If m_Watch IsNot Nothing Then m_Watch.Dispose()
        m_Watch = New Timer With {.Interval = 100, .Enabled = True}
    End Sub

    ''' <summary>Answers a message box left open, as a user would, and records its text.</summary>
    Private Sub m_Watch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Watch.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.DialogResult = Answer
            End If
            For Each pending As Func(Of Form, Boolean) In m_Pending.ToList()
                If pending(f) Then m_Pending.Remove(pending)
            Next
        Next
    End Sub

    ''' <summary>Runs an event handler or other member of a form that is not public.</summary>
    Public Function Raise(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Dim method As MethodInfo = target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        Return method.Invoke(target, args)
    End Function

    ''' <summary>Clicks a control through its form's Click handler.</summary>
    Public Sub Click(ByVal target As Form, ByVal handler As String, ByVal control As Control)
        Raise(target, handler, control, EventArgs.Empty)
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks a grid cell with the mouse, through the grid's own mouse handling.</summary>
    Public Sub ClickCell(ByVal grid As DataGrid, ByVal row As Integer, ByVal column As Integer)
        Dim cell As Rectangle = grid.GetCellBounds(row, column)
        Dim mouse As New MouseEventArgs(MouseButtons.Left, 1, cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2, 0)
        Raise(grid, "OnMouseDown", mouse)
        Raise(grid, "OnClick", mouse)
        Raise(grid, "OnMouseUp", mouse)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Types a code and Enter as the barcode reader does: as key messages to whichever control of the
    ''' form has the focus, so that the form's key preview, its Enter handling and its focus moves run.
    ''' </summary>
    Public Sub TypeKeys(ByVal form As Form, ByVal code As String)
        For Each key As Char In code & vbCr
            For Each kind As Integer In {&H100, &H102, &H101}
                Dim target As Control = FocusedControl(form)
                If target Is Nothing Then Continue For
                Dim keyMessage() As Object = {Message.Create(target.Handle, kind, New IntPtr(AscW(If(kind = &H102, key, Char.ToUpper(key)))), IntPtr.Zero)}
                GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, keyMessage)
            Next
        Next
        For i As Integer = 1 To 5
            Application.DoEvents()
        Next
    End Sub

    Private Function FocusedControl(ByVal parent As Control) As Control
        For Each child As Control In parent.Controls
            If child.Focused Then Return child
            Dim inside As Control = FocusedControl(child)
            If inside IsNot Nothing Then Return inside
        Next
        Return Nothing
    End Function

    ''' <summary>How many rows a grid draws (Mono's DataGrid keeps its own row list).</summary>
    Public Function ShownRows(ByVal grid As DataGrid) As Integer
        Return DirectCast(GetType(DataGrid).GetField("rows", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(grid), Array).Length
    End Function

    ''' <summary>The newest open form of type T.</summary>
    Public Function OpenForm(Of T As Form)() As T
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    ''' <summary>Starts the program, clicks an entry of the main menu and returns the screen it opens.</summary>
    Public Function FromMenu(Of T As Form)(ByVal entry As String) As T
        Dim menu As frm_01_Main = Global.main.My.MyProject.Forms.frm_01_Main
        menu.Show()
        Click(menu, entry & "_Click", menu.Controls.Find(entry, True)(0))
        Return OpenForm(Of T)()
    End Function

End Module

''' <summary>The program's switches in SpJrConfig.xml beside it, as shipped unless a test changes them.</summary>
Public Module Config

    Public Sub SetSwitch(ByVal name As String, ByVal value As String)
        Dim settings As New XmlDocument
        settings.Load(FileName())
        settings.DocumentElement(name).InnerText = value
        ReleaseReaders()
        settings.Save(FileName())
    End Sub

    Public Sub Reset()
        ReleaseReaders()
        File.Copy(Path.Combine(LibraryServer.Root, "001_main", "src", "SpJrConfig.xml"), FileName(), True)
    End Sub

    ' The forms read the file to its end without closing their reader; the file is shared
    ' again once those readers are collected.
    Private Sub ReleaseReaders()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    Private Function FileName() As String
        Return Path.Combine(Application.StartupPath, "SpJrConfig.xml")
    End Function

End Module

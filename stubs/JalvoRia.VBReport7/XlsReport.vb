' Stand-in for the JalvoRia.VBReport7 report component: XlsReport and its helpers Report, Page and Cell.
' It carries only the members that frm_05_Map_Print1 calls, and it does the work with NPOI on a binary .xls
' template:
'   Report.Start  begins a new report and drops any unfinished one.
'   Report.File   opens the template named by FileName.
'   Page.Start    copies the template sheet of that name into a new sheet called pageName, which is then filled.
'   Cell("**name").Value  writes the value as text into every cell of that copy whose whole text was the
'                 marker **name when the page was started (so the same marker can be written twice).
'   Cell("A1") or Cell("A14:U37")  takes the given cell or range.
'   Cell(...).Drawing     puts pictures over the cell or range (see Drawing.vb).
'   Page.End      finishes the page.
'   Report.End    finishes the report, drops the template's own sheets and leaves only the filled copies,
'                 and hands the workbook out as Document (an NPOI IWorkbook; ViewerControl takes it).
' What it does not do: ScaleMode only holds its value, because no unit is used. Nothing is printed, previewed
' or saved here. Markers are matched only as the whole text of a plain cell. Formulas, styles and print settings
' are left exactly as the template has them. A sheet or marker that the template lacks raises ArgumentException.
' Backslashes in FileName become the platform's separator before the file is opened, because NPOI does not
' honour MONO_IOMAP.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Namespace JalvoRia.VBReport7.Xls

    ''' <summary>Fills copies of the sheets of an .xls template and hands the result out as Document.</summary>
    Public Class XlsReport
        Inherits Component

        Private ReadOnly _report As Global.JalvoRia.VBReport7.Xls.Report
        Private ReadOnly _page As Global.JalvoRia.VBReport7.Xls.Page

        ' The template workbook that is being filled, from Report.File to Report.End.
        Private _workbook As IWorkbook
        ' The names of the template's own sheets, which Report.End removes.
        Private _templateSheets As List(Of String)
        ' How many pages were started in this report.
        Private _pageCount As Integer
        ' The page that is being filled, from Page.Start to Page.End, and where its markers were found.
        Private _sheet As ISheet
        Private _markers As Dictionary(Of String, List(Of CellRangeAddress))
        Private _document As IWorkbook

        ''' <summary>Creates the component and adds it to the form's component container.</summary>
        Public Sub New(container As IContainer)
            MyBase.New()
            If container IsNot Nothing Then container.Add(Me)
            _report = New Global.JalvoRia.VBReport7.Xls.Report(Me)
            _page = New Global.JalvoRia.VBReport7.Xls.Page(Me)
        End Sub

        ''' <summary>The .xls template that Report.File opens.</summary>
        Public Property FileName As String

        ''' <summary>The unit of measure (6 = millimetres). Only held: nothing here uses a unit.</summary>
        Public Property ScaleMode As Integer

        ''' <summary>Start, File and End of the whole report.</summary>
        Public ReadOnly Property Report As Global.JalvoRia.VBReport7.Xls.Report
            Get
                Return _report
            End Get
        End Property

        ''' <summary>Start and End of one page.</summary>
        Public ReadOnly Property Page As Global.JalvoRia.VBReport7.Xls.Page
            Get
                Return _page
            End Get
        End Property

        ''' <summary>
        ''' A cell of the page being filled: "**name" is every cell whose text was that marker when the page was
        ''' started; anything else is an address such as "B3" or "A14:U37".
        ''' </summary>
        Public Function Cell(address As String) As Global.JalvoRia.VBReport7.Xls.Cell
            If _sheet Is Nothing Then
                Throw New InvalidOperationException("XlsReport.Cell(""" & address & """) is called before Page.Start.")
            End If
            Dim targets As List(Of CellRangeAddress) = Nothing
            If address IsNot Nothing AndAlso address.StartsWith("**", StringComparison.Ordinal) Then
                If Not _markers.TryGetValue(address, targets) Then
                    Throw New ArgumentException("The sheet """ & _sheet.SheetName & """ has no cell " & address & ".", NameOf(address))
                End If
            Else
                targets = New List(Of CellRangeAddress) From {CellRangeAddress.ValueOf(address)}
            End If
            Return New Global.JalvoRia.VBReport7.Xls.Cell(_sheet, targets)
        End Function

        ''' <summary>The filled workbook, set by Report.End; Nothing before that.</summary>
        Public ReadOnly Property Document As IWorkbook
            Get
                Return _document
            End Get
        End Property

        ' Report.Start: forgets any report that was begun and not ended.
        Friend Sub BeginReport()
            _workbook = Nothing
            _templateSheets = Nothing
            _pageCount = 0
            _sheet = Nothing
            _markers = Nothing
            _document = Nothing
        End Sub

        ' Report.File: reads the template into memory, so the file is not held open.
        Friend Sub OpenTemplate()
            If String.IsNullOrEmpty(FileName) Then
                Throw New InvalidOperationException("XlsReport.Report.File is called with no FileName set.")
            End If
            BeginReport()
            Dim bytes As Byte() = System.IO.File.ReadAllBytes(LocalPath(FileName))
            Using stream As New System.IO.MemoryStream(bytes)
                _workbook = New HSSFWorkbook(stream)
            End Using
            _templateSheets = New List(Of String)
            For i As Integer = 0 To _workbook.NumberOfSheets - 1
                _templateSheets.Add(_workbook.GetSheetName(i))
            Next
        End Sub

        ' Page.Start: copies the template sheet and notes where its markers are.
        Friend Sub StartPage(sheetName As String, pageName As String)
            If _workbook Is Nothing Then
                Throw New InvalidOperationException("XlsReport.Page.Start is called before Report.File.")
            End If
            Dim source As Integer = _workbook.GetSheetIndex(sheetName)
            If source < 0 OrElse Not _templateSheets.Contains(sheetName) Then
                Throw New ArgumentException("The template """ & FileName & """ has no sheet """ & sheetName & """.", NameOf(sheetName))
            End If
            EndPage()
            _sheet = _workbook.CloneSheet(source)
            _workbook.SetSheetName(_workbook.GetSheetIndex(_sheet), UniqueSheetName(If(String.IsNullOrEmpty(pageName), sheetName, pageName)))
            _pageCount += 1

            _markers = New Dictionary(Of String, List(Of CellRangeAddress))(StringComparer.Ordinal)
            For Each row As IRow In _sheet
                For Each c As ICell In row
                    If c.CellType <> CellType.String Then Continue For
                    Dim text As String = c.StringCellValue.Trim()
                    If Not text.StartsWith("**", StringComparison.Ordinal) Then Continue For
                    Dim found As List(Of CellRangeAddress) = Nothing
                    If Not _markers.TryGetValue(text, found) Then
                        found = New List(Of CellRangeAddress)
                        _markers.Add(text, found)
                    End If
                    found.Add(New CellRangeAddress(c.RowIndex, c.RowIndex, c.ColumnIndex, c.ColumnIndex))
                Next
            Next
        End Sub

        ' Page.End: the page is finished; a page that is not open is ignored.
        Friend Sub EndPage()
            _sheet = Nothing
            _markers = Nothing
        End Sub

        ' Report.End: keeps only the filled pages and hands the workbook out as Document.
        Friend Sub EndReport()
            EndPage()
            If _workbook Is Nothing Then Return
            If _pageCount > 0 Then
                For i As Integer = _workbook.NumberOfSheets - 1 To 0 Step -1
                    If _templateSheets.Contains(_workbook.GetSheetName(i)) Then _workbook.RemoveSheetAt(i)
                Next
                _workbook.SetActiveSheet(0)
                _workbook.SetSelectedTab(0)
            End If
            _document = _workbook
            _workbook = Nothing
            _templateSheets = Nothing
        End Sub

        ' A sheet name not yet in the workbook: the name itself, or the name with " (2)", " (3)" and so on.
        Private Function UniqueSheetName(name As String) As String
            Dim candidate As String = name
            Dim n As Integer = 2
            While _workbook.GetSheetIndex(candidate) >= 0
                candidate = name & " (" & n & ")"
                n += 1
            End While
            Return candidate
        End Function

        ' The form joins paths with backslashes; NPOI and System.Drawing open files without MONO_IOMAP.
        Friend Shared Function LocalPath(name As String) As String
            Return name.Replace("\"c, System.IO.Path.DirectorySeparatorChar)
        End Function

    End Class

    ''' <summary>XlsReport.Report: the whole report.</summary>
    Public Class Report
        Private ReadOnly _owner As XlsReport

        Friend Sub New(owner As XlsReport)
            _owner = owner
        End Sub

        ''' <summary>Begins a new report and drops any report that was not ended.</summary>
        Public Sub Start()
            _owner.BeginReport()
        End Sub

        ''' <summary>Opens the template named by XlsReport.FileName.</summary>
        Public Sub File()
            _owner.OpenTemplate()
        End Sub

        ''' <summary>Ends the report: XlsReport.Document is now the workbook of the filled pages.</summary>
        Public Sub [End]()
            _owner.EndReport()
        End Sub
    End Class

    ''' <summary>XlsReport.Page: one filled copy of a template sheet.</summary>
    Public Class Page
        Private ReadOnly _owner As XlsReport

        Friend Sub New(owner As XlsReport)
            _owner = owner
        End Sub

        ''' <summary>
        ''' Copies the template sheet sheetName into a new sheet named pageName (made unique if that name is taken),
        ''' and makes it the page that Cell fills.
        ''' </summary>
        Public Sub Start(sheetName As String, pageName As String)
            _owner.StartPage(sheetName, pageName)
        End Sub

        ''' <summary>Ends the page.</summary>
        Public Sub [End]()
            _owner.EndPage()
        End Sub
    End Class

    ''' <summary>XlsReport.Cell(...): one or more cells, or a range, of the page being filled.</summary>
    Public Class Cell
        Private ReadOnly _sheet As ISheet
        Private ReadOnly _targets As List(Of CellRangeAddress)

        Friend Sub New(sheet As ISheet, targets As List(Of CellRangeAddress))
            _sheet = sheet
            _targets = targets
        End Sub

        ''' <summary>
        ''' Writes the value as text into each cell (the top-left cell of a range); Nothing leaves it blank.
        ''' </summary>
        Public WriteOnly Property Value As Object
            Set(v As Object)
                For Each area As CellRangeAddress In _targets
                    Dim row As IRow = If(_sheet.GetRow(area.FirstRow), _sheet.CreateRow(area.FirstRow))
                    Dim c As ICell = If(row.GetCell(area.FirstColumn), row.CreateCell(area.FirstColumn))
                    If v Is Nothing Then
                        c.SetBlank()
                    Else
                        c.SetCellValue(Convert.ToString(v))
                    End If
                Next
            End Set
        End Property

        ''' <summary>Puts pictures over this cell or range (the first one, if a marker is in several cells).</summary>
        Public ReadOnly Property Drawing As Global.JalvoRia.VBReport7.Xls.Drawing
            Get
                Return New Global.JalvoRia.VBReport7.Xls.Drawing(_sheet, _targets(0))
            End Get
        End Property
    End Class

End Namespace

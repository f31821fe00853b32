' Stand-in for the JalvoRia.VBReport7 report component: ViewerControl, the preview of a filled report.
' It carries only the members frm_05_Map_Print1 uses besides those Control gives (Clear, ViewZoom, Document,
' ForceCollate). It shows the Document (the NPOI workbook that XlsReport.Document gives) as plain text: for each
' sheet its name, then each non-empty cell as its address and its text, at ViewZoom per cent of the control's
' font.
' What it does not do: it does not lay the sheet out as a page, draw borders, cell styles or pictures, scroll,
' print or collate; ForceCollate only holds its value.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Namespace JalvoRia.VBReport7

    ''' <summary>Shows the cell texts of a filled report workbook.</summary>
    Public Class ViewerControl
        Inherits Control

        Private _document As IWorkbook
        Private _viewZoom As Integer = 100
        ' The text lines drawn for the current document.
        Private ReadOnly _lines As New List(Of String)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = System.Drawing.Color.White
        End Sub

        ''' <summary>Removes the document shown.</summary>
        Public Sub Clear()
            Document = Nothing
        End Sub

        ''' <summary>The size of the text in per cent of the control's font (100 = the font as it is).</summary>
        Public Property ViewZoom As Integer
            Get
                Return _viewZoom
            End Get
            Set(value As Integer)
                If value <= 0 Then Throw New ArgumentOutOfRangeException(NameOf(value), "ViewZoom must be above 0.")
                _viewZoom = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Only held: this stand-in does not print.</summary>
        Public Property ForceCollate As Boolean

        ''' <summary>The workbook to show, or Nothing for none.</summary>
        Public Property Document As IWorkbook
            Get
                Return _document
            End Get
            Set(value As IWorkbook)
                _document = value
                _lines.Clear()
                If value IsNot Nothing Then
                    Dim formatter As New DataFormatter()
                    For i As Integer = 0 To value.NumberOfSheets - 1
                        Dim sheet As ISheet = value.GetSheetAt(i)
                        _lines.Add("[" & sheet.SheetName & "]")
                        For Each row As IRow In sheet
                            For Each c As ICell In row
                                Dim text As String = formatter.FormatCellValue(c)
                                If String.IsNullOrWhiteSpace(text) Then Continue For
                                _lines.Add(New CellReference(c.RowIndex, c.ColumnIndex).FormatAsString() & "  " & text)
                            Next
                        Next
                    Next
                End If
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _lines.Count = 0 Then Return
            Using zoomed As New System.Drawing.Font(Font.FontFamily, Font.Size * _viewZoom / 100.0F, Font.Style)
                Dim lineHeight As Integer = zoomed.Height + 2
                Dim y As Integer = 4
                For Each line As String In _lines
                    TextRenderer.DrawText(e.Graphics, line, zoomed, New System.Drawing.Point(4, y), System.Drawing.Color.Black)
                    y += lineHeight
                    If y > ClientSize.Height Then Exit For
                Next
            End Using
        End Sub
    End Class

End Namespace

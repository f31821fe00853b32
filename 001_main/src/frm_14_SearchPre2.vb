Imports System.Drawing.Printing

''' <summary>
''' 検索結果一覧の印刷プレビュー: previews and prints the list that frm_14_Search writes to
''' Database\Kensaku2.xml (件数, then for each book 書名, 著者名, 登録番号, 請求番号, 別置記号, 保管場所,
''' 貸出状況 and 返却予定日).
''' </summary>
Public Class frm_14_SearchPre2
    Inherits System.Windows.Forms.Form

    Friend WithEvents PrintPreviewControl1 As New PrintPreviewControl
    Friend WithEvents PrintDocument1 As New PrintDocument
    Friend WithEvents btn_Print As New Button
    Friend WithEvents btn_Close As New Button

    Private ReadOnly m_Columns() As String = {"書名", "著者名", "登録番号", "請求番号", "別置記号", "保管場所", "貸出状況", "返却予定日"}
    Private ReadOnly m_Widths() As Single = {0.26F, 0.16F, 0.1F, 0.1F, 0.07F, 0.1F, 0.09F, 0.12F}
    Friend m_Count As String = ""
    Friend m_Rows As New List(Of String())
    Private m_NextRow As Integer

    Public Sub New()
        Text = "検索結果一覧"
        WindowState = FormWindowState.Maximized
        btn_Print.Text = "印刷"
        btn_Close.Text = "閉じる"
        btn_Print.Dock = DockStyle.Top
        btn_Close.Dock = DockStyle.Top
        PrintPreviewControl1.Dock = DockStyle.Fill
        PrintDocument1.DefaultPageSettings.Landscape = True
        Controls.Add(PrintPreviewControl1)
        Controls.Add(btn_Close)
        Controls.Add(btn_Print)
    End Sub

    ''' <summary>Reads the list each time the form is shown, since it is shown through its default instance.</summary>
    Private Sub frm_14_SearchPre2_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Not Visible Then Return
        m_Rows.Clear()
        Dim xml As New System.Xml.XmlDocument
        ' Read through file IO under the exact name frm_14_Search saved (XmlDocument.Load would
        ' drop the trailing space of the name, which only Windows drops as well).
        Using list As IO.Stream = IO.File.OpenRead(Application.StartupPath & "\Database\Kensaku2.xml ")
            xml.Load(list)
        End Using
        m_Count = xml.DocumentElement("件数").InnerText
        For Each book As System.Xml.XmlNode In xml.DocumentElement.SelectNodes("Kensaku")
            Dim row(m_Columns.Length - 1) As String
            For i As Integer = 0 To m_Columns.Length - 1
                row(i) = book(m_Columns(i)).InnerText
            Next
            m_Rows.Add(row)
        Next
        PrintPreviewControl1.Document = PrintDocument1
        PrintPreviewControl1.InvalidatePreview()
    End Sub

    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles PrintDocument1.BeginPrint
        m_NextRow = 0
    End Sub

    ''' <summary>Draws the count and a header line, then as many rows as fit on the page.</summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim font As New Font("ＭＳ ゴシック", 9)
        Dim area As RectangleF = e.MarginBounds
        If Not PrintDocument1.PrintController.IsPreview Then
            ' Mono's printer page places text in points (1/72 inch) whatever the page unit is, so the
            ' page is drawn in points there; the margins are in 1/100 inch.
            e.Graphics.PageUnit = GraphicsUnit.Point
            area = New RectangleF(area.X * 0.72F, area.Y * 0.72F, area.Width * 0.72F, area.Height * 0.72F)
        End If
        Dim lineHeight As Single = font.GetHeight(e.Graphics) + 4
        Dim y As Single = area.Top
        e.Graphics.DrawString("検索結果一覧　" & m_Count, font, Brushes.Black, area.Left, y)
        y += lineHeight * 2
        DrawLine(e.Graphics, font, area, y, m_Columns)
        y += lineHeight
        e.Graphics.DrawLine(Pens.Black, area.Left, y - 2, area.Right, y - 2)
        Do While m_NextRow < m_Rows.Count AndAlso y + lineHeight <= area.Bottom
            DrawLine(e.Graphics, font, area, y, m_Rows(m_NextRow))
            y += lineHeight
            m_NextRow += 1
        Loop
        e.HasMorePages = m_NextRow < m_Rows.Count
    End Sub

    Private Sub DrawLine(ByVal g As Graphics, ByVal font As Font, ByVal area As RectangleF, ByVal y As Single, ByVal cells() As String)
        Dim x As Single = area.Left
        For i As Integer = 0 To cells.Length - 1
            Dim width As Single = area.Width * m_Widths(i)
            g.DrawString(cells(i), font, Brushes.Black, New RectangleF(x, y, width - 4, font.GetHeight(g)))
            x += width
        Next
    End Sub

    Private Sub btn_Print_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Print.Click
        ' Under Mono the preview control keeps the document's PrintController pointed at the preview,
        ' so the list is sent to the printer through a standard controller and the preview's is put back.
        Dim preview As PrintController = PrintDocument1.PrintController
        PrintDocument1.PrintController = New StandardPrintController
        PrintDocument1.Print()
        PrintDocument1.PrintController = preview
    End Sub

    Private Sub btn_Close_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Close.Click
        Close()
    End Sub

End Class

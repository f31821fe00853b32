''' <summary>
''' A text column whose cells are drawn with their own alignment, TextAlign, while Alignment
''' places the header.
''' </summary>
Public Class DataGridTextAlignColumn
    Inherits DataGridTextBoxColumn

    Public Property TextAlign As HorizontalAlignment = HorizontalAlignment.Left

    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        Dim value As Object = GetColumnValueAtRow(source, rowNum)
        Dim text As String
        If value Is Nothing OrElse IsDBNull(value) Then
            text = NullText
        ElseIf Format <> "" AndAlso TypeOf value Is IFormattable Then
            text = DirectCast(value, IFormattable).ToString(Format, FormatInfo)
        Else
            text = value.ToString
        End If
        g.FillRectangle(backBrush, bounds)
        Dim sf As New StringFormat
        sf.Alignment = If(TextAlign = HorizontalAlignment.Center, StringAlignment.Center, _
                          If(TextAlign = HorizontalAlignment.Right, StringAlignment.Far, StringAlignment.Near))
        sf.LineAlignment = StringAlignment.Center
        sf.FormatFlags = StringFormatFlags.NoWrap
        g.DrawString(text, DataGridTableStyle.DataGrid.Font, foreBrush, bounds, sf)
    End Sub

End Class

''' <summary>
''' A column whose cells hold the path of an image file (the grids' Zoom*.bmp, en.jpg, tori.jpg,
''' Delete.jpg) and show that image; a cell whose file can't be read shows its text.
''' </summary>
Public Class DataGridImageTextBoxColumn
    Inherits DataGridTextBoxColumn

    Private ReadOnly m_Images As New Dictionary(Of String, Image)

    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        Dim value As Object = GetColumnValueAtRow(source, rowNum)
        Dim path As String = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString)
        Dim img As Image = LoadImage(path)
        If img Is Nothing Then
            MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight)
            Return
        End If
        g.FillRectangle(backBrush, bounds)
        g.DrawImage(img, bounds.X + (bounds.Width - img.Width) \ 2, bounds.Y + (bounds.Height - img.Height) \ 2, img.Width, img.Height)
    End Sub

    Private Function LoadImage(ByVal path As String) As Image
        If path = "" Then Return Nothing
        If Not m_Images.ContainsKey(path) Then
            Try
                ' Read through File IO so that the program's backslash paths resolve as file paths do.
                m_Images(path) = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(path)))
            Catch ex As Exception
                m_Images(path) = Nothing
            End Try
        End If
        Return m_Images(path)
    End Function

End Class

' Stand-in for the JalvoRia.VBReport7 report component: Drawing, what XlsReport.Cell(...).Drawing gives.
' It carries only AddImage, the one member frm_05_Map_Print1 calls, and does it with NPOI: the picture file
' (JPEG or PNG) is stored in the workbook and anchored so that it covers the whole cell range of the Cell it
' came from, from the range's top-left corner to its bottom-right corner.
' What it does not do: the four numbers of AddImage (the form passes 0, 0, 0, 0) are not interpreted; any other
' value raises NotSupportedException rather than place the picture somewhere the caller did not mean. The
' picture is stretched to the range; its own proportions are not kept. Other picture formats are refused.
' Backslashes in the file name become the platform's separator before the file is read, because NPOI does not
' honour MONO_IOMAP.
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Namespace JalvoRia.VBReport7.Xls

    ''' <summary>Puts pictures over one cell range of a filled page.</summary>
    Public Class Drawing
        Private ReadOnly _sheet As ISheet
        Private ReadOnly _area As CellRangeAddress

        Friend Sub New(sheet As ISheet, area As CellRangeAddress)
            _sheet = sheet
            _area = area
        End Sub

        ''' <summary>
        ''' Puts the picture in fileName over the whole cell range. x, y, width and height must be 0.
        ''' </summary>
        Public Sub AddImage(fileName As String, x As Double, y As Double, width As Double, height As Double)
            If x <> 0 OrElse y <> 0 OrElse width <> 0 OrElse height <> 0 Then
                Throw New NotSupportedException("Drawing.AddImage only fills the cell range: x, y, width and height must be 0.")
            End If
            Dim path As String = XlsReport.LocalPath(fileName)
            Dim format As PictureType
            Select Case System.IO.Path.GetExtension(path).ToLowerInvariant()
                Case ".jpg", ".jpeg"
                    format = PictureType.JPEG
                Case ".png"
                    format = PictureType.PNG
                Case Else
                    Throw New NotSupportedException("Drawing.AddImage takes .jpg, .jpeg or .png files, not """ & fileName & """.")
            End Select

            Dim workbook As IWorkbook = _sheet.Workbook
            Dim index As Integer = workbook.AddPicture(System.IO.File.ReadAllBytes(path), format)
            Dim anchor As IClientAnchor = workbook.GetCreationHelper().CreateClientAnchor()
            anchor.Col1 = _area.FirstColumn
            anchor.Row1 = _area.FirstRow
            anchor.Col2 = _area.LastColumn + 1
            anchor.Row2 = _area.LastRow + 1
            anchor.AnchorType = AnchorType.MoveAndResize
            ' A sheet has one drawing layer: a second CreateDrawingPatriarch would wipe the pictures already on it.
            Dim patriarch As IDrawing = If(_sheet.DrawingPatriarch, _sheet.CreateDrawingPatriarch())
            patriarch.CreatePicture(anchor, index)
        End Sub
    End Class

End Namespace

/*
 * Builds a few commands through an XlsCanvas bound to a fresh XlsReportCtrl, then reads them back
 * from CanvasItems and prints one line per command with the fields that matter for its type. The
 * control's scale starts as millimetres, so every length comes back times 100: the corner (60, 10)
 * is printed as (6000, 1000).
 */
using System;
using System.Drawing;

namespace VBReport.XlsReportCtrl.Example
{
  /// <summary>
  /// Draws a filled triangle, a rectangle and a text in millimetres and prints what the control
  /// received, in 1/100 mm.
  /// </summary>
  internal static class Program
  {
    private static void Main()
    {
      XlsReportCtrl report = new XlsReportCtrl();
      XlsCanvas canvas = new XlsCanvas(report);

      canvas.MoveTo(10, 10);
      canvas.LineTo(60, 10);
      canvas.LineTo(35, 40);
      canvas.LineTo(10, 10);
      // The MoveTo and LineTo records carry Continue, and this fill is recorded with Close, which
      // ends the figure.
      canvas.FillColor(Color.Red);

      // The 0.5 mm line weight is recorded as 50.
      canvas.Shape(70, 10, 50, 30, xlShapeType.Rectangle, xlASLineStyle.AsTinySolid, 0.5);

      canvas.TextRect(10, 50, 110, 10);
      canvas.TextOut2("Canvas example");

      foreach (CanvasData data in report.CanvasItems)
      {
        Console.Write("{0,-10}", (xlCanvasType)data.nCanvasType);
        switch ((xlCanvasType)data.nCanvasType)
        {
          case xlCanvasType.MoveTo:
          case xlCanvasType.LineTo:
            Console.WriteLine(" to ({0}, {1})", data.nX, data.nY);
            break;
          case xlCanvasType.FillColor:
            Console.WriteLine(" {0}, {1}", data.clrColor.Name, (xlNext)data.nNext);
            break;
          case xlCanvasType.Shape:
            Console.WriteLine(" {0} at ({1}, {2}) size {3} x {4}, line weight {5}",
              (xlShapeType)data.nShapeType, data.nX, data.nY, data.nWidth, data.nHeight, data.nWeight);
            break;
          case xlCanvasType.Text:
            Console.WriteLine(" \"{0}\" {1} pt in ({2}, {3}) size {4} x {5}",
              data.strText, data.dblFontPoint, data.nX, data.nY, data.nWidth, data.nHeight);
            break;
          default:
            Console.WriteLine(" at ({0}, {1}) size {2} x {3}", data.nX, data.nY, data.nWidth, data.nHeight);
            break;
        }
      }
    }
  }
}

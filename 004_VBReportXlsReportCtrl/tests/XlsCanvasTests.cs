/*
 * Checks XlsCanvas by driving it and reading the records that XlsReportCtrl keeps. xUnit makes a
 * new instance of the class for each test, so each test gets a fresh control and canvas and then
 * inspects Last or an indexed item. Lengths are in millimetres unless CanvasScale is set first.
 */
using System.Drawing;
using Xunit;

namespace VBReport.XlsReportCtrl.Tests
{
  public class XlsCanvasTests
  {
    private readonly XlsReportCtrl m_Report = new XlsReportCtrl();
    private readonly XlsCanvas m_Canvas;

    public XlsCanvasTests()
    {
      m_Canvas = new XlsCanvas(m_Report);
    }

    private CanvasData Last
    {
      // Throws when nothing was recorded, because the index is then -1.
      get { return m_Report.CanvasItems[m_Report.CanvasItems.Count - 1]; }
    }

    [Fact]
    public void LineReachesControlInHundredthsOfMillimetre()
    {
      m_Report.CanvasScale = xlScaleMode.smInch;
      m_Canvas.MoveTo(1, 0.5);
      m_Canvas.LineTo(2, 1.5);

      Assert.Equal(2, m_Report.CanvasItems.Count);
      Assert.Equal((int)xlCanvasType.LineTo, Last.nCanvasType);
      // 2 inches is 2 × 2540 = 5080 and 1.5 inches is 3810 hundredths of a millimetre.
      Assert.Equal(5080, Last.nX);
      Assert.Equal(3810, Last.nY);
    }

    /// <summary>
    /// 2000 twips is 2000 / 1440 × 2540 = 3527.8 and gives 3527. 10 pt gives 352.8 → 352 and 100 px
    /// at 96 per inch gives 2645.8 → 2645, so these are cut too, while millimetres round. The cast
    /// 0 is no defined unit.
    /// </summary>
    [Theory]
    [InlineData(xlScaleMode.smTwips, 2000, 3527)]        // truncated
    [InlineData(xlScaleMode.smPoint, 10, 352)]
    [InlineData(xlScaleMode.smPixel, 100, 2645)]
    [InlineData(xlScaleMode.smInch, 1.5, 3810)]
    [InlineData(xlScaleMode.smMillimeter, 12.345, 1235)] // rounded half up
    [InlineData(xlScaleMode.smCentimeter, 2.54, 2540)]
    [InlineData((xlScaleMode)0, 12.5, 1250)]             // unknown unit: times 100
    public void ConvertScaleGivesHundredthsOfMillimetre(xlScaleMode nScale, double dblValue, int nExpected)
    {
      m_Report.CanvasScale = nScale;
      m_Canvas.MoveTo(dblValue, 0);

      Assert.Equal(nExpected, Last.nX);
    }

    [Theory]
    [InlineData(xlScaleMode.smTwips)]
    [InlineData(xlScaleMode.smPoint)]
    [InlineData(xlScaleMode.smPixel)]
    [InlineData(xlScaleMode.smInch)]
    [InlineData(xlScaleMode.smMillimeter)]
    [InlineData(xlScaleMode.smCentimeter)]
    public void ImageWithoutSizeKeepsItsPixelSizeAt96Dpi(xlScaleMode nScale)
    {
      m_Report.CanvasScale = nScale;
      using (Bitmap bmp = new Bitmap(96, 48))
        m_Canvas.Draw(bmp);

      // 96 × 48 pixels at 96 per inch is 1 × 0.5 inch, so 2540 × 1270 in any scale. The short Draw
      // overload passes no bottom flag and one repeat each way.
      Assert.Equal(2540, Last.nWidth);
      Assert.Equal(1270, Last.nHeight);
      Assert.False(Last.bBottom);
      Assert.Equal(1, Last.nRepeatX);
      Assert.Equal(1, Last.nRepeatY);
    }

    [Fact]
    public void FigureStaysOpenUntilFilled()
    {
      m_Canvas.MoveTo(0, 0);
      m_Canvas.LineTo(10, 0);
      m_Canvas.FillColor(Color.Red);

      Assert.Equal((int)xlNext.Continue, m_Report.CanvasItems[0].nNext);
      Assert.Equal((int)xlNext.Continue, m_Report.CanvasItems[1].nNext);
      Assert.Equal((int)xlNext.Close, Last.nNext);
    }

    [Fact]
    public void ShortLineToReusesLastWeightAndColours()
    {
      m_Canvas.LineTo(10, 0, xlASLineStyle.AsTinySolid, 0.5, Color.Blue, Color.Yellow, xlArrowType.None);
      m_Canvas.LineTo(20, 0);

      // The first call stores 0.5 mm, recorded as 50, and its two colours, and the short call
      // reuses them.
      Assert.Equal(50, Last.nWeight);
      Assert.Equal(Color.Blue, Last.clrForeColor);
      Assert.Equal(Color.Yellow, Last.clrBackColor);
    }

    [Fact]
    public void ShortShapeReusesLastWeightAngleAndNext()
    {
      m_Canvas.Shape(0, 0, 10, 10, xlShapeType.Rectangle, xlASLineStyle.AsTinySolid, 0.3,
        Color.Blue, Color.White, 45, (int)xlNext.Close);
      m_Canvas.Shape(20, 0, 10, 10, xlShapeType.Rectangle);

      Assert.Equal(30, Last.nWeight);
      Assert.Equal(45, Last.nAngle);
      Assert.Equal((int)xlNext.Close, Last.nNext);
    }

    [Theory]
    [InlineData(true, xlFitType.FitSize)]
    [InlineData(false, xlFitType.FitNone)]
    public void ShortTextRectKeepsFitAndTextGoesInTheBox(bool bFit, xlFitType nExpected)
    {
      m_Canvas.TextRect(10, 20, 30, 40, xlPosHorz.Left, xlPosVert.Top, 90, bFit);
      // This short call replaces the box but keeps the first call's fit and its 90 orientation.
      // TextOut2 then records a Text with the new box: 1 to 4 mm become 100 to 400.
      m_Canvas.TextRect(1, 2, 3, 4);
      m_Canvas.TextOut2("abc");

      Assert.Equal((int)xlCanvasType.Text, Last.nCanvasType);
      Assert.Equal((int)nExpected, Last.nFit);
      Assert.Equal(90, Last.nOrientation);
      Assert.Equal(new[] { 100, 200, 300, 400 }, new[] { Last.nX, Last.nY, Last.nWidth, Last.nHeight });
    }

    [Fact]
    public void TextOutWritesAtAPointAndSkipsEmptyText()
    {
      m_Canvas.TextOut(5, 6, "");
      m_Canvas.TextOut(5, 6, "abc", "Arial", 12);

      // The empty text records nothing, so the only item is the text at (500, 600) with no size.
      Assert.Single(m_Report.CanvasItems);
      Assert.Equal(new[] { 500, 600, 0, 0 }, new[] { Last.nX, Last.nY, Last.nWidth, Last.nHeight });
      Assert.Equal("Arial", Last.strFontName);
      Assert.Equal(12, Last.dblFontPoint);
    }

    [Fact]
    public void ControlKeepsACopyOfEachCommand()
    {
      m_Canvas.FillColor(Color.Red);
      m_Canvas.FillColor(Color.Blue);

      // Without the copy made in SetCanvasData, both items would be the shared object and would
      // show Blue.
      Assert.Equal(Color.Red, m_Report.CanvasItems[0].clrColor);
      Assert.Equal(Color.Blue, m_Report.CanvasItems[1].clrColor);
    }
  }
}

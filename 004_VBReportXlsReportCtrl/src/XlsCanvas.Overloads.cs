namespace VBReport.XlsReportCtrl
{
  using System.Drawing;

  /// <summary>
  /// The full-parameter overloads that the convenience overloads in XlsCanvas.cs call. Each fills
  /// the shared m_CanvasData, converts lengths with ConvertScale and hands it to SetCanvasData.
  /// </summary>
  public partial class XlsCanvas
  {
    /// <summary>
    /// The Metafile overloads come here too. nRepeatX and nRepeatY are how often the image is
    /// repeated across and down; the shorter overloads pass 1 and 1.
    /// </summary>
    public void Draw(Image imgDraw, double x, double y,
      double dblWidth, double dblHeight, bool bBottom,
      int nRepeatX, int nRepeatY)
    {
      m_CanvasData.nCanvasType = (int)xlCanvasType.Draw;
      m_CanvasData.imgDraw = imgDraw;
      SetRect(x, y, dblWidth, dblHeight);
      m_CanvasData.bBottom = bBottom;
      m_CanvasData.nRepeatX = nRepeatX;
      m_CanvasData.nRepeatY = nRepeatY;
      m_XlsReport.SetCanvasData(m_CanvasData);
    }

    /// <summary>
    /// Starts a figure. The arrow becomes the default of the next MoveTo.
    /// </summary>
    public void MoveTo(double x, double y, xlArrowType nArrow)
    {
      m_CanvasData.nCanvasType = (int)xlCanvasType.MoveTo;
      m_CanvasData.nX = ConvertScale(x);
      m_CanvasData.nY = ConvertScale(y);
      m_CanvasData.nArrow = m_nArrowM = (int)nArrow;
      m_CanvasData.nNext = (int)xlNext.Continue;
      m_XlsReport.SetCanvasData(m_CanvasData);
    }

    /// <summary>
    /// The weight and the arrow become the defaults of the shorter LineTo overloads.
    /// </summary>
    public void LineTo(double x, double y, xlASLineStyle nStyle, double dblWeight,
      Color clrForeColor, Color clrBackColor, xlArrowType nArrow)
    {
      m_CanvasData.nCanvasType = (int)xlCanvasType.LineTo;
      m_CanvasData.nX = ConvertScale(x);
      m_CanvasData.nY = ConvertScale(y);
      m_CanvasData.nStyle = (int)nStyle;
      m_dblWeightL = dblWeight;
      m_CanvasData.nWeight = ConvertScale(dblWeight);
      m_CanvasData.clrForeColor = clrForeColor;
      m_CanvasData.clrBackColor = clrBackColor;
      m_CanvasData.nArrow = m_nArrowL = (int)nArrow;
      m_CanvasData.nNext = (int)xlNext.Continue;
      m_XlsReport.SetCanvasData(m_CanvasData);
    }

    /// <summary>
    /// Writes at a point: the text box gets no size. A null or empty text draws nothing.
    /// </summary>
    public void TextOut(double x, double y, string strText,
      string strFontName, double dblFontPoint,
      xlFontStyle nFontStyle, xlFontULine nUnderLine,
      Color clrColor)
    {
      if (strText == null || strText.Length == 0)
        return;
      SetRect(x, y, 0, 0);
      TextOut2(strText, strFontName, dblFontPoint, nFontStyle, nUnderLine, clrColor);
    }

    /// <summary>
    /// Sets the box that the following TextOut2 calls write into.
    /// </summary>
    public void TextRect(double x, double y,
      double dblWidth, double dblHeight,
      xlPosHorz nHorz, xlPosVert nVert,
      int nOrientation, bool bFit)
    {
      m_CanvasData.nCanvasType = (int)xlCanvasType.TextRect;
      SetRect(x, y, dblWidth, dblHeight);
      m_CanvasData.nHorz = (int)nHorz;
      m_CanvasData.nVert = (int)nVert;
      m_CanvasData.nOrientation = nOrientation;
      m_CanvasData.nFit = bFit ? (int)xlFitType.FitSize : (int)xlFitType.FitNone;
      m_XlsReport.SetCanvasData(m_CanvasData);
    }

    /// <summary>
    /// The line weight becomes the default of the shorter Shape overloads.
    /// </summary>
    public void Shape(double x, double y,
      double dblWidth, double dblHeight,
      xlShapeType nShapeType,
      xlASLineStyle nLineStyle, double dblLineWeight,
      Color clrLineForeColor, Color clrLineBackColor,
      int nAngle, int nNext)
    {
      m_CanvasData.nCanvasType = (int)xlCanvasType.Shape;
      SetRect(x, y, dblWidth, dblHeight);
      m_CanvasData.nShapeType = (int)nShapeType;
      m_CanvasData.nStyle = (int)nLineStyle;
      m_dblWeightS = dblLineWeight;
      m_CanvasData.nWeight = ConvertScale(dblLineWeight);
      m_CanvasData.clrForeColor = clrLineForeColor;
      m_CanvasData.clrBackColor = clrLineBackColor;
      m_CanvasData.nAngle = nAngle;
      m_CanvasData.nNext = nNext;
      m_XlsReport.SetCanvasData(m_CanvasData);
    }

    private void SetRect(double x, double y, double dblWidth, double dblHeight)
    {
      m_CanvasData.nX = ConvertScale(x);
      m_CanvasData.nY = ConvertScale(y);
      m_CanvasData.nWidth = ConvertScale(dblWidth);
      m_CanvasData.nHeight = ConvertScale(dblHeight);
    }
  }
}

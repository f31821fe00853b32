/*
 * Gathers drawing requests for an XlsReportCtrl into a single CanvasData record and hands that
 * record to the report through SetCanvasData. The short overloads of Draw, MoveTo, LineTo, Fill*,
 * TextOut, TextRect, TextOut2 and Shape pass stored defaults to fuller overloads, many of which
 * are defined in another part of this partial class. The fill and text methods write their
 * arguments into the shared record before submitting it. Those values stay in the record and
 * become the defaults for later calls. Sizes given in pixels are turned into the report's current
 * canvas unit by ConvertScale2, which assumes 96 pixels per inch.
 */
namespace VBReport.XlsReportCtrl
{
  using System.Drawing.Imaging;
  using System;
  using System.Drawing;

  public partial class XlsCanvas
  {

    /// <summary>
    /// Receives each completed record through SetCanvasData and owns CanvasScale, which both
    /// conversion helpers read on every call.
    /// </summary>
    private XlsReportCtrl m_XlsReport;
    /// <summary>
    /// One record is reused for every call, and a method overwrites only the fields it sets. After
    /// FillPattern with a red foreground, for example, the parameterless LineTo and Shape also draw
    /// with red.
    /// </summary>
    private CanvasData m_CanvasData;

    /// <summary>
    /// Arrow types used by the MoveTo and LineTo overloads that take no arrow argument. Both start
    /// as None.
    /// </summary>
    private int m_nArrowM, m_nArrowL;
    /// <summary>
    /// Default line weights: the L value is for the LineTo overloads and the S value is for the
    /// Shape overloads. Both start at 0.
    /// </summary>
    private double m_dblWeightL;
    private double m_dblWeightS;

    public XlsCanvas(XlsReportCtrl report)
    {
      m_XlsReport = report;
      // Sets the report to millimetres at construction, so coordinates are millimetres and
      // ConvertScale2 turns pixels into millimetres until the scale is changed.
      m_XlsReport.CanvasScale = xlScaleMode.smMillimeter;
      m_CanvasData = new CanvasData();
      // A chained assignment that stores None in the record and in both arrow fields.
      m_CanvasData.nArrow = m_nArrowM = m_nArrowL = (int)xlArrowType.None;
      m_CanvasData.nStyle = (int)xlASLineStyle.AsTinySolid;
      m_CanvasData.nWeight = (int)xlASLineWeight.AsHairline;
      m_CanvasData.clrForeColor = Color.Black;
      m_CanvasData.clrBackColor = Color.White;
      m_CanvasData.clrColor = Color.Black;
      m_dblWeightL = m_dblWeightS = 0;
      m_CanvasData.strFontName = "ＭＳ Ｐゴシック";
      m_CanvasData.dblFontPoint = 10;
    }

    /// <summary>
    /// Takes the size from the image's pixel dimensions. A 96 by 192 pixel image in millimetre mode
    /// is drawn 25.4 by 50.8 at 0,0. It forwards with bBottom false and both trailing arguments 1.
    /// </summary>
    public void Draw(Image imgDraw)
    {
      Draw(imgDraw, 0, 0,
        ConvertScale2(imgDraw.Width),
        ConvertScale2(imgDraw.Height),
        false, 1, 1);
    }

    public void Draw(Image imgDraw, double x, double y)
    {
      Draw(imgDraw, x, y,
        ConvertScale2(imgDraw.Width),
        ConvertScale2(imgDraw.Height),
        false, 1, 1);
    }

    public void Draw(Image imgDraw, double x, double y,
      double dblWidth, double dblHeight)
    {
      Draw(imgDraw, x, y,
        dblWidth,
        dblHeight,
        false, 1, 1);
    }

    /// <summary>
    /// The fullest public image overload here. Only the last two arguments are fixed, at 1.
    /// </summary>
    public void Draw(Image imgDraw, double x, double y,
      double dblWidth, double dblHeight, bool bBottom)
    {
      Draw(imgDraw, x, y,
        dblWidth,
        dblHeight,
        bBottom, 1, 1);
    }

    /// <summary>
    /// Same sizing as the Image overloads, using the metafile's pixel Width and Height.
    /// </summary>
    public void Draw(Metafile mfDraw)
    {
      Draw(mfDraw, 0, 0,
        ConvertScale2(mfDraw.Width),
        ConvertScale2(mfDraw.Height),
        false, 1, 1);
    }

    public void Draw(Metafile mfDraw, double x, double y)
    {
      Draw(mfDraw, x, y,
        ConvertScale2(mfDraw.Width),
        ConvertScale2(mfDraw.Height),
        false, 1, 1);
    }

    public void Draw(Metafile mfDraw, double x, double y,
      double dblWidth, double dblHeight)
    {
      Draw(mfDraw, x, y,
        dblWidth,
        dblHeight,
        false, 1, 1);
    }

    public void Draw(Metafile mfDraw, double x, double y,
      double dblWidth, double dblHeight, bool bBottom)
    {
      Draw(mfDraw, x, y,
        dblWidth,
        dblHeight,
        bBottom, 1, 1);
    }

    /// <summary>
    /// Uses the stored m_nArrowM as the arrow type for the starting point.
    /// </summary>
    public void MoveTo(double x, double y)
    {
      MoveTo(x, y, (xlArrowType)m_nArrowM);
    }

    /// <summary>
    /// Style and colours come from the shared record, so a colour set by an earlier pattern or
    /// gradation fill changes the line colour here. The weight is m_dblWeightL.
    /// </summary>
    public void LineTo(double x, double y)
    {
      LineTo(x, y,
          (xlASLineStyle)m_CanvasData.nStyle,
          m_dblWeightL,
          m_CanvasData.clrForeColor,
          m_CanvasData.clrBackColor,
          (xlArrowType)m_nArrowL);
    }

    public void LineTo(double x, double y, xlASLineStyle nStyle, double dblWeight)
    {
      LineTo(x, y, nStyle, dblWeight,
        m_CanvasData.clrForeColor,
        m_CanvasData.clrBackColor,
        (xlArrowType)m_nArrowL);
    }

    public void LineTo(double x, double y, xlASLineStyle nStyle, double dblWeight,
      Color clrForeColor, Color clrBackColor)
    {
      LineTo(x, y, nStyle, dblWeight,
        clrForeColor,
        clrBackColor,
        (xlArrowType)m_nArrowL);
    }

    public void FillColor()
    {
      // clrColor is also written by TextOut2, so after text drawn in blue, FillColor() fills with
      // blue.
      FillColor(m_CanvasData.clrColor, m_CanvasData.bTranslucence);
    }

    public void FillColor(Color clrColor)
    {
      FillColor(clrColor, m_CanvasData.bTranslucence);
    }

    /// <summary>
    /// Marks the record as a colour fill, sets nNext to Close and submits the same record object
    /// that every other call submits.
    /// </summary>
    public void FillColor(Color clrColor, bool bTranslucence)
    {
      m_CanvasData.nCanvasType = (int)xlCanvasType.FillColor;
      m_CanvasData.clrColor = clrColor;
      m_CanvasData.bTranslucence = bTranslucence;
      m_CanvasData.nNext = (int)xlNext.Close;
      m_XlsReport.SetCanvasData(m_CanvasData);
    }

    public void FillPattern()
    {
      // Stored ints are cast back to their enum types, so whatever pattern and colours were last
      // recorded are reused.
      FillPattern((xlFillPattern)m_CanvasData.nPattern, m_CanvasData.clrForeColor, m_CanvasData.clrBackColor);
    }

    public void FillPattern(xlFillPattern nPattern)
    {
      FillPattern(nPattern, m_CanvasData.clrForeColor, m_CanvasData.clrBackColor);
    }

    public void FillPattern(xlFillPattern nPattern, Color clrForeColor, Color clrBackColor)
    {
      m_CanvasData.nCanvasType = (int)xlCanvasType.FillPattern;
      m_CanvasData.nPattern = (int)nPattern;
      m_CanvasData.clrForeColor = clrForeColor;
      m_CanvasData.clrBackColor = clrBackColor;
      m_CanvasData.nNext = (int)xlNext.Close;
      m_XlsReport.SetCanvasData(m_CanvasData);
    }

    public void FillTexture()
    {
      FillTexture((xlFillPattern)m_CanvasData.nTexture);
    }

    /// <summary>
    /// The texture is typed as xlFillPattern and kept in its own field, nTexture, separate from
    /// nPattern.
    /// </summary>
    public void FillTexture(xlFillPattern nTexture)
    {
      m_CanvasData.nCanvasType = (int)xlCanvasType.FillTexture;
      m_CanvasData.nTexture = (int)nTexture;
      m_CanvasData.nNext = (int)xlNext.Close;
      m_XlsReport.SetCanvasData(m_CanvasData);
    }

    public void FillGradation()
    {
      FillGradation((xlGradationType)m_CanvasData.nType, m_CanvasData.clrForeColor, m_CanvasData.clrBackColor);
    }

    public void FillGradation(xlGradationType nType)
    {
      FillGradation(nType, m_CanvasData.clrForeColor, m_CanvasData.clrBackColor);
    }

    /// <summary>
    /// The two gradation colours are stored as the fore and back colours, so they also become the
    /// defaults for later LineTo, Shape and FillPattern calls.
    /// </summary>
    public void FillGradation(xlGradationType nType, Color clrColor1, Color clrColor2)
    {
      m_CanvasData.nCanvasType = (int)xlCanvasType.FillGradation;
      m_CanvasData.nType = (int)nType;
      m_CanvasData.clrForeColor = clrColor1;
      m_CanvasData.clrBackColor = clrColor2;
      m_CanvasData.nNext = (int)xlNext.Close;
      m_XlsReport.SetCanvasData(m_CanvasData);
    }

    public void TextOut(double x, double y, string strText)
    {
      TextOut(x, y, strText,
        m_CanvasData.strFontName, m_CanvasData.dblFontPoint,
        (xlFontStyle)m_CanvasData.nFontStyle,
        (xlFontULine)m_CanvasData.nUnderLine,
        m_CanvasData.clrColor);
    }

    public void TextOut(double x, double y, string strText, string strFontName, double dblFontPoint)
    {
      TextOut(x, y, strText,
        strFontName, dblFontPoint,
        (xlFontStyle)m_CanvasData.nFontStyle,
        (xlFontULine)m_CanvasData.nUnderLine,
        m_CanvasData.clrColor);
    }

    public void TextRect(double x, double y,
      double dblWidth, double dblHeight)
    {
      // The stored nFit is turned into a bool that is true only when it equals FitSize.
      TextRect(x, y, dblWidth, dblHeight,
        (xlPosHorz)m_CanvasData.nHorz,
        (xlPosVert)m_CanvasData.nVert,
        m_CanvasData.nOrientation,
        m_CanvasData.nFit == (int)xlFitType.FitSize ? true : false);
    }

    public void TextRect(double x, double y,
      double dblWidth, double dblHeight,
      xlPosHorz nHorz, xlPosVert nVert)
    {
      TextRect(x, y, dblWidth, dblHeight,
        nHorz,
        nVert,
        m_CanvasData.nOrientation,
        m_CanvasData.nFit == (int)xlFitType.FitSize ? true : false);
    }

    /// <summary>
    /// Text without a position. Font, style, underline and colour come from the record.
    /// </summary>
    public void TextOut2(string strText)
    {
      TextOut2(strText,
        m_CanvasData.strFontName, m_CanvasData.dblFontPoint,
        (xlFontStyle)m_CanvasData.nFontStyle,
        (xlFontULine)m_CanvasData.nUnderLine,
        m_CanvasData.clrColor);
    }
    public void TextOut2(string strText, string strFontName, double dblFontPoint)
    {
      TextOut2(strText,
        strFontName, dblFontPoint,
        (xlFontStyle)m_CanvasData.nFontStyle,
        (xlFontULine)m_CanvasData.nUnderLine,
        m_CanvasData.clrColor);
    }

    public void TextOut2(string strText,
        string strFontName, double dblFontPoint,
        xlFontStyle nFontStyle, xlFontULine nUnderLine,
        Color clrColor)
    {
      // Null or empty text returns before anything is written, so the record keeps the previous
      // font, colour and text, and nothing is submitted.
      if (strText == null || strText.Length == 0)
        return;
      m_CanvasData.nCanvasType = (int)xlCanvasType.Text;
      m_CanvasData.strFontName = strFontName;
      m_CanvasData.dblFontPoint = dblFontPoint;
      m_CanvasData.nFontStyle = (int)nFontStyle;
      m_CanvasData.nUnderLine = (int)nUnderLine;
      m_CanvasData.clrColor = clrColor;
      m_CanvasData.strText = strText;
      m_CanvasData.nNext = (int)xlNext.Close;
      m_XlsReport.SetCanvasData(m_CanvasData);
    }

    public void Shape(double x, double y,
      double dblWidth, double dblHeight,
      xlShapeType nShapeType)
    {
      // Uses m_dblWeightS and the recorded nAngle and nNext. nNext may still be Close, left there
      // by a fill or text call.
      Shape(x, y, dblWidth, dblHeight, nShapeType,
        (xlASLineStyle)m_CanvasData.nStyle, m_dblWeightS,
        m_CanvasData.clrForeColor,
        m_CanvasData.clrBackColor,
        m_CanvasData.nAngle,
        m_CanvasData.nNext);
    }

    public void Shape(double x, double y,
      double dblWidth, double dblHeight,
      xlShapeType nShapeType,
      xlASLineStyle nLineStyle, double dblLineWeight)
    {
      Shape(x, y, dblWidth, dblHeight, nShapeType, nLineStyle, dblLineWeight,
        m_CanvasData.clrForeColor, m_CanvasData.clrBackColor,
        m_CanvasData.nAngle,
        m_CanvasData.nNext);
    }

    public void Shape(double x, double y,
      double dblWidth, double dblHeight,
      xlShapeType nShapeType,
      xlASLineStyle nLineStyle, double dblLineWeight,
      Color clrLineForeColor, Color clrLineBackColor)
    {
      Shape(x, y, dblWidth, dblHeight, nShapeType, nLineStyle, dblLineWeight,
        clrLineForeColor, clrLineBackColor,
        m_CanvasData.nAngle,
        m_CanvasData.nNext);
    }

    /// <summary>
    /// Converts a value in the current unit to hundredths of a millimetre. 1 inch, 72 points, 1440
    /// twips and 96 pixels all give 2540. Only the millimetre branch rounds half up, so 12.345
    /// gives 1235. The other branches truncate toward zero, and the default branch scales by 100
    /// the same way.
    /// </summary>
    private int ConvertScale(double dblValue)
    {
      switch (m_XlsReport.CanvasScale)
      {
        case xlScaleMode.smTwips:		// twips
          return (Int32)(dblValue * 2540 / 1440);
        case xlScaleMode.smPoint:		// point
          return (Int32)(dblValue * 2540 / 72);
        case xlScaleMode.smInch:		// Inch
          return (Int32)(dblValue * 2540);
        case xlScaleMode.smMillimeter:		// millimeter
          return (Int32)(dblValue * 100 + 0.5f);
        case xlScaleMode.smCentimeter:		// Centimeter
          return (Int32)(dblValue * 1000);
        case xlScaleMode.smPixel:		// pixel
          return (Int32)(dblValue * 2540 / 96);
        default:
          return (Int32)(dblValue * 100);
      }
    }

    /// <summary>
    /// The reverse direction, from a pixel count at 96 per inch to the current unit. 96 pixels
    /// gives 1440 twips, 72 points, 1 inch, 25.4 mm or 2.54 cm. Pixel mode and unknown modes return
    /// the count unchanged.
    /// </summary>
    private double ConvertScale2(int nValue)
    {
      switch (m_XlsReport.CanvasScale)
      {
        case xlScaleMode.smTwips:		// twips
          return (double)nValue * 1440 / 96;
        case xlScaleMode.smPoint:		// point
          return (double)nValue * 72 / 96;
        case xlScaleMode.smInch:		// Inch
          return (double)nValue / 96;
        case xlScaleMode.smMillimeter:		// millimeter
          return (double)nValue * 25.4 / 96;
        case xlScaleMode.smCentimeter:		// Centimeter
          return (double)nValue * 2.54 / 96;
        case xlScaleMode.smPixel:		// pixel
          return nValue;
        default:
          return nValue;
      }
    }

  }
}

using System.Drawing;

namespace VBReport.XlsReportCtrl
{
  /// <summary>
  /// One canvas command. Positions and sizes are in 1/100 mm.
  /// </summary>
  public class CanvasData
  {
    public int nCanvasType;
    public int nX, nY, nWidth, nHeight;
    public int nNext;

    // Lines and shapes
    public int nArrow;
    public int nStyle;
    public int nWeight;
    public int nShapeType;
    public int nAngle;
    public Color clrForeColor;
    public Color clrBackColor;

    // Fills
    public Color clrColor;
    public bool bTranslucence;
    public int nPattern;
    public int nTexture;
    public int nType;

    // Text
    public string strFontName;
    public double dblFontPoint;
    public int nFontStyle;
    public int nUnderLine;
    public string strText;
    public int nHorz;
    public int nVert;
    public int nOrientation;
    public int nFit;

    // Images
    public Image imgDraw;
    public bool bBottom;
    public int nRepeatX, nRepeatY;

    /// <summary>
    /// A shallow copy: the image is shared, not copied.
    /// </summary>
    public CanvasData Clone()
    {
      return (CanvasData)MemberwiseClone();
    }
  }
}

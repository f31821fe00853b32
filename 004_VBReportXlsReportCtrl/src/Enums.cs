namespace VBReport.XlsReportCtrl
{
  // Only the members that the code uses. A member with value 0 names the value that a fresh
  // CanvasData hands to the convenience overloads. Values other than xlScaleMode's are assumed.

  /// <summary>
  /// VB6 ScaleMode numbering.
  /// </summary>
  public enum xlScaleMode { smTwips = 1, smPoint = 2, smPixel = 3, smInch = 5, smMillimeter = 6, smCentimeter = 7 }

  public enum xlErrorNo { errNoError = 0, errNotExcel, errSaveAbort }

  public enum xlCanvasType { Draw, MoveTo, LineTo, FillColor, FillPattern, FillTexture, FillGradation, TextRect, Text, Shape }

  /// <summary>
  /// Continue: the figure begun by MoveTo is still open. Close: a fill closes it.
  /// </summary>
  public enum xlNext { Continue = 0, Close = 1 }

  public enum xlASLineStyle { AsTinySolid = 0 }

  /// <summary>
  /// CanvasData.nWeight holds the line weight in 1/100 mm, so a hairline is 0.
  /// </summary>
  public enum xlASLineWeight { AsHairline = 0 }

  public enum xlArrowType { None = 0 }

  public enum xlFillPattern { None = 0 }

  public enum xlGradationType { None = 0 }

  public enum xlFontStyle { Regular = 0 }

  public enum xlFontULine { None = 0 }

  public enum xlPosHorz { Left = 0 }

  public enum xlPosVert { Top = 0 }

  public enum xlFitType { FitNone = 0, FitSize = 1 }

  /// <summary>
  /// Numbered like Office's msoShapeRectangle.
  /// </summary>
  public enum xlShapeType { Rectangle = 1 }
}

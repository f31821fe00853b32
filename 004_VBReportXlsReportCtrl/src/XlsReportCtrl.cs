using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace VBReport.XlsReportCtrl
{
  /// <summary>
  /// Receives the commands of an XlsCanvas and keeps them in the order they came.
  /// </summary>
  public class XlsReportCtrl
  {
    private xlScaleMode m_nCanvasScale = xlScaleMode.smMillimeter;
    private List<CanvasData> m_lstCanvas = new List<CanvasData>();

    /// <summary>
    /// The unit in which XlsCanvas reads coordinates.
    /// </summary>
    public xlScaleMode CanvasScale
    {
      get
      {
        return m_nCanvasScale;
      }
      set
      {
        m_nCanvasScale = value;
      }
    }

    public ReadOnlyCollection<CanvasData> CanvasItems
    {
      get
      {
        return m_lstCanvas.AsReadOnly();
      }
    }

    /// <summary>
    /// XlsCanvas hands over the same object every time and changes it afterwards, so a copy is
    /// kept.
    /// </summary>
    internal void SetCanvasData(CanvasData data)
    {
      m_lstCanvas.Add(data.Clone());
    }
  }
}

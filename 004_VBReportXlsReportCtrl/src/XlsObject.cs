/*
 * Drives Excel by late-bound COM automation, reaching every property and method through
 * Type.InvokeMember on objects created from the Excel.Application ProgID. XlsObject starts the
 * application and owns one Workbooks wrapper. Workbooks creates a Workbook wrapper for each
 * workbook it opens, adds or indexes, and keeps them all in a list. Selection and ShapeRange wrap
 * the current Excel selection for resizing and moving shapes. Each wrapper frees its COM reference
 * with Marshal.ReleaseComObject in Release, which its finalizer also calls, and clears the field
 * only when the returned count drops to zero or below. Until StartExcel succeeds, the null guards
 * turn XlsObject's members into no-ops or null results.
 */
using System.Threading;
using System.Collections;
using System;
using System.Reflection;

namespace VBReport.XlsReportCtrl
{
  internal class XlsObject
  {
    /// <summary>
    /// The late-bound type and instance of the Excel application. Every member checks that both are
    /// non-null before doing anything.
    /// </summary>
    private Type m_typeExcelApp = null;
    private Object m_objExcelApp = null;

    /// <summary>
    /// Created together with the application object and released by ReleaseExcel after Quit.
    /// </summary>
    private Workbooks m_Workbooks = null;

    /// <summary>
    /// Holds only the most recent Selection wrapper. The next Selection() call releases it.
    /// </summary>
    private Selection m_Selection = null;
    /// <summary>
    /// Set only when StartExcel gets to its final step. Until then it is 0.
    /// </summary>
    private double m_dblVersion;

    // コンストラクタ
    public XlsObject()
    {
      m_typeExcelApp = null;
      m_objExcelApp = null;
    }

    // デストラクタ
    ~XlsObject()
    {
      // Runs on the finalizer thread and quits Excel if the application is still held.
      ReleaseExcel();
    }

    /// <summary>
    /// Creates Excel only when both fields are null. Later calls just read the version again. It
    /// returns errNotExcel when the ProgID is not registered.
    /// </summary>
    public xlErrorNo StartExcel()
    {
      if (m_typeExcelApp == null && m_objExcelApp == null)
      {
        m_typeExcelApp = Type.GetTypeFromProgID("Excel.Application");
        if (m_typeExcelApp == null)
          return xlErrorNo.errNotExcel;

        m_objExcelApp = Activator.CreateInstance(m_typeExcelApp);
        if (m_typeExcelApp == null)
          return xlErrorNo.errNotExcel;

        m_Workbooks = new Workbooks(m_typeExcelApp, m_objExcelApp);
      }

      if (m_typeExcelApp == null)
        return xlErrorNo.errNotExcel;
      if (m_objExcelApp == null)
        return xlErrorNo.errNotExcel;

      Object obj = null;
      try
      {
        // If reading Version throws, Excel is released and errSaveAbort is returned.
        obj = m_typeExcelApp.InvokeMember("Version", BindingFlags.GetProperty, null, m_objExcelApp, null);
      }
      catch
      {
        ReleaseExcel();
        return xlErrorNo.errSaveAbort;
      }

      string strVersion = "";

      if (obj != null)
      {
        string vstr = obj.ToString();
        // Keeps only the digits and dots, so a version string such as "16.0" becomes 16.0.
        // Invariant culture makes the dot the decimal separator on any locale.
        foreach (Char c in vstr)
        {
          if (char.IsDigit(c) || c == '.')
            strVersion += c;
        }
      }
      // A version with no digits or dots releases Excel and is reported as not Excel.
      if (strVersion == "")
      {
        ReleaseExcel();
        return xlErrorNo.errNotExcel;
      }
      m_dblVersion = Convert.ToDouble(strVersion, System.Globalization.CultureInfo.InvariantCulture);
      return xlErrorNo.errNoError;
    }

    /// <summary>
    /// Quits Excel first, then releases the workbook wrappers, then the application. The
    /// application field is cleared only when ReleaseComObject reports zero remaining references,
    /// and the type field is kept.
    /// </summary>
    public void ReleaseExcel()
    {
      if (m_typeExcelApp == null || m_objExcelApp == null)
        return;

      Quit();

      m_Workbooks.Release();

      if (m_objExcelApp != null)
      {
        int nRTN = System.Runtime.InteropServices.Marshal.ReleaseComObject(m_objExcelApp);
        if (nRTN == 0)
          m_objExcelApp = null;
      }
    }

    /// <summary>
    /// A write-only property. Setting it before StartExcel does nothing.
    /// </summary>
    public bool DisplayAlerts
    {
      set
      {
        if (m_typeExcelApp == null || m_objExcelApp == null)
          return;

        object[] Parameter = new object[1];
        Parameter[0] = value;
        m_typeExcelApp.InvokeMember("DisplayAlerts", BindingFlags.SetProperty, null, m_objExcelApp, Parameter);
      }
    }

    public Workbooks Workbooks()
    {
      if (m_typeExcelApp == null || m_objExcelApp == null)
        return null;
      return m_Workbooks;
    }

    /// <summary>
    /// Each call adds another Workbook wrapper to the collection's list, even when the index is the
    /// same.
    /// </summary>
    public Workbook Workbooks(int nIndex)
    {
      if (m_typeExcelApp == null || m_objExcelApp == null)
        return null;
      return m_Workbooks.Item(nIndex);
    }

    /// <summary>
    /// Releases the previously returned Selection before wrapping Excel's current selection, so
    /// callers should not keep a Selection across calls.
    /// </summary>
    public Selection Selection()
    {
      if (m_typeExcelApp == null || m_objExcelApp == null)
        return null;

      if (m_Selection != null)
      {
        m_Selection.Release();
        m_Selection = null;
      }
      m_Selection = new Selection(m_typeExcelApp, m_objExcelApp);
      return m_Selection;
    }

    public void Quit()
    {
      if (m_typeExcelApp == null || m_objExcelApp == null)
        return;
      m_typeExcelApp.InvokeMember("Quit", BindingFlags.InvokeMethod, null, m_objExcelApp, null);
    }

    public double Version
    {
      get
      {
        return m_dblVersion;
      }
    }

  }

  /// <summary>
  /// Wraps Excel's Workbooks collection. Every Workbook wrapper it hands out goes into m_alWorkbook
  /// so that Release can free them. If the Workbooks property returns null, the type and list stay
  /// null and the members return null, false or 0.
  /// </summary>
  internal class Workbooks
  {
    private Type m_typeWorkbooks = null;
    private Object m_objWorkbooks = null;
    private ArrayList m_alWorkbook = null;

    public Workbooks(Type typeExcelApp, Object objExcelApp)
    {
      m_objWorkbooks = typeExcelApp.InvokeMember("Workbooks",
        BindingFlags.GetProperty,
        null,
        objExcelApp,
        null);

      if (m_objWorkbooks == null)
        return;

      m_typeWorkbooks = m_objWorkbooks.GetType();
      m_alWorkbook = new ArrayList();
    }

    ~Workbooks()
    {
      Release();
    }

    /// <summary>
    /// Releases the tracked workbooks first and then the collection. The list is set to null, so a
    /// second call skips the workbooks.
    /// </summary>
    public void Release()
    {
      if (m_alWorkbook != null)
      {
        int nCount = m_alWorkbook.Count;
        for (int i = 0; i < nCount; i++)
        {
          Workbook wb = (Workbook)m_alWorkbook[i];
          wb.Release();
        }
        m_alWorkbook = null;
      }

      if (m_objWorkbooks != null)
      {
        int nRTN = System.Runtime.InteropServices.Marshal.ReleaseComObject(m_objWorkbooks);
        if (nRTN <= 0)
          m_objWorkbooks = null;
      }
    }

    /// <summary>
    /// Any exception from Excel, such as a missing file, is swallowed and null is returned.
    /// </summary>
    public Workbook Open(string strFileName)
    {
      if (m_typeWorkbooks == null || m_objWorkbooks == null)
        return null;

      object[] Parameter;
      object objWorkbook;
      Parameter = new object[1];
      Parameter[0] = strFileName;
      objWorkbook = null;
      try
      {
        objWorkbook = m_typeWorkbooks.InvokeMember("Open",
          BindingFlags.InvokeMethod,
          null,
          m_objWorkbooks,
          Parameter);
      }
      catch
      {
      }
      if (objWorkbook == null)
        return null;

      Workbook wb = new Workbook(objWorkbook);
      m_alWorkbook.Add(wb);
      return wb;
    }

    /// <summary>
    /// Closes the whole collection in Excel but leaves the tracked wrappers in the list until
    /// Release.
    /// </summary>
    public bool Close()
    {
      if (m_typeWorkbooks == null || m_objWorkbooks == null)
        return false;

      m_typeWorkbooks.InvokeMember("Close",
        BindingFlags.InvokeMethod,
        null,
        m_objWorkbooks,
        null);
      return true;
    }

    /// <summary>
    /// Adds a new blank workbook and tracks its wrapper.
    /// </summary>
    public Workbook Add()
    {
      if (m_typeWorkbooks == null || m_objWorkbooks == null)
        return null;

      Object obj = m_typeWorkbooks.InvokeMember("Add",
        BindingFlags.InvokeMethod,
        null,
        m_objWorkbooks,
        null);

      Workbook wb = new Workbook(obj);
      m_alWorkbook.Add(wb);
      return wb;
    }
    /// <summary>
    /// Matches by Equals, which Workbook does not override, so only the same wrapper instance
    /// matches. The list's reference is dropped without calling Release, and a forced collection
    /// gives that wrapper's finalizer a chance to release it. It returns true even when nothing
    /// matched.
    /// </summary>
    public bool Remove(Workbook wb)
    {
      if (m_typeWorkbooks == null || m_objWorkbooks == null)
        return false;
      for (int i = 0; i < m_alWorkbook.Count; i++)
      {
        if (wb.Equals(m_alWorkbook[i]))
        {
          m_alWorkbook.RemoveAt(i);
          System.GC.Collect();
          System.Threading.Thread.Sleep(1);
          break;
        }
      }
      return true;
    }

    public int Count
    {
      get
      {
        if (m_typeWorkbooks == null || m_objWorkbooks == null)
          return 0;

        Object objCount = m_typeWorkbooks.InvokeMember("Count",
          BindingFlags.GetProperty,
          null,
          m_objWorkbooks,
          null);
        // Excel returns the count boxed, so it is unboxed directly to int.
        return (int)objCount;
      }
    }

    /// <summary>
    /// Builds a new wrapper on every call, so reading the same index twice puts two wrappers in the
    /// list, and Release frees both.
    /// </summary>
    public Workbook Item(int nIndex)
    {
      if (m_typeWorkbooks == null || m_objWorkbooks == null)
        return null;
      Workbook wb = new Workbook(m_typeWorkbooks, m_objWorkbooks, nIndex);
      m_alWorkbook.Add(wb);
      return wb;
    }

  }

  /// <summary>
  /// Captures Excel's selection when it is constructed, together with that selection's ShapeRange.
  /// The size and position setters pass through to the ShapeRange.
  /// </summary>
  internal class Selection
  {
    private Type m_typeSelection = null;
    private Object m_objSelection = null;
    private ShapeRange m_ShapeRange = null;

    public Selection(Type typeExcelApp, Object objExcelApp)
    {
      m_objSelection = typeExcelApp.InvokeMember("Selection",
        BindingFlags.GetProperty,
        null,
        objExcelApp,
        null);

      if (m_objSelection == null)
        return;

      m_typeSelection = m_objSelection.GetType();
      if (m_ShapeRange != null)
      {
        m_ShapeRange.Release();
        m_ShapeRange = null;
      }
      m_ShapeRange = new ShapeRange(m_typeSelection, m_objSelection);
    }

    ~Selection()
    {
      Release();
    }

    public void Release()
    {
      if (m_ShapeRange != null)
      {
        m_ShapeRange.Release();
        m_ShapeRange = null;
      }

      // Frees the shape range before the selection it was obtained from.
      if (m_objSelection != null)
      {
        int nRTN = System.Runtime.InteropServices.Marshal.ReleaseComObject(m_objSelection);
        if (nRTN <= 0)
          m_objSelection = null;
      }
    }

    /// <summary>
    /// Returns null before StartExcel, or when the selection could not be obtained. Otherwise it
    /// returns the Name property of the selection.
    /// </summary>
    public string Name()
    {
      if (m_typeSelection == null || m_objSelection == null)
        return null;

      Object objResult = m_typeSelection.InvokeMember("Name",
        BindingFlags.GetProperty,
        null,
        m_objSelection,
        null);

      return (string)objResult;
    }

    /// <summary>
    /// This setter and the ones below do nothing when no ShapeRange was obtained.
    /// </summary>
    public bool LockAspectRatio
    {
      set
      {
        if (m_typeSelection == null || m_objSelection == null || m_ShapeRange == null)
          return;

        m_ShapeRange.LockAspectRatio = value;
      }
    }

    public float Height
    {
      set
      {
        if (m_typeSelection == null || m_objSelection == null || m_ShapeRange == null)
          return;

        m_ShapeRange.Height = value;
      }
    }

    public float Width
    {
      set
      {
        if (m_typeSelection == null || m_objSelection == null || m_ShapeRange == null)
          return;

        m_ShapeRange.Width = value;
      }
    }
    public void IncrementLeft(float fIncrement)
    {
      if (m_typeSelection == null || m_objSelection == null || m_ShapeRange == null)
        return;
      m_ShapeRange.IncrementLeft(fIncrement);
    }
    public void IncrementTop(float fIncrement)
    {
      if (m_typeSelection == null || m_objSelection == null || m_ShapeRange == null)
        return;
      m_ShapeRange.IncrementTop(fIncrement);
    }
    /// <summary>
    /// Calls Cut on the selection itself, so unlike the size setters it does not need a ShapeRange.
    /// </summary>
    public void Cut()
    {
      if (m_typeSelection == null || m_objSelection == null)
        return;

      m_typeSelection.InvokeMember("Cut", BindingFlags.InvokeMethod, null, m_objSelection, null);
    }

  }

  /// <summary>
  /// Wraps the ShapeRange of a selection. Each setter and each Increment call passes its value as
  /// the only argument to the Excel member of the same name.
  /// </summary>
  internal class ShapeRange
  {
    private Type m_typeShapeRange = null;
    private Object m_objShapeRange = null;

    public ShapeRange(Type typeSelection, Object objSelection)
    {
      this.m_objShapeRange = typeSelection.InvokeMember("ShapeRange",
        BindingFlags.GetProperty,
        null,
        objSelection,
        null);

      if (m_objShapeRange == null)
        return;

      m_typeShapeRange = m_objShapeRange.GetType();
    }

    ~ShapeRange()
    {
      Release();
    }

    /// <summary>
    /// The field is cleared only once the returned reference count is zero or below.
    /// </summary>
    public void Release()
    {
      if (m_objShapeRange != null)
      {
        int nRTN = System.Runtime.InteropServices.Marshal.ReleaseComObject(m_objShapeRange);
        if (nRTN <= 0)
          m_objShapeRange = null;
      }
    }

    public bool LockAspectRatio
    {
      set
      {
        if (m_typeShapeRange == null || m_objShapeRange == null)
          return;

        Object[] Parameter = new Object[1];
        Parameter[0] = value;
        m_typeShapeRange.InvokeMember("LockAspectRatio",
          BindingFlags.SetProperty,
          null,
          m_objShapeRange,
          Parameter);
      }
    }

    public float Height
    {
      set
      {
        if (m_typeShapeRange == null || m_objShapeRange == null)
          return;

        Object[] Parameter = new Object[1];
        Parameter[0] = value;
        m_typeShapeRange.InvokeMember("Height",
          BindingFlags.SetProperty,
          null,
          m_objShapeRange,
          Parameter);
      }
    }

    public float Width
    {
      set
      {
        if (m_typeShapeRange == null || m_objShapeRange == null)
          return;

        Object[] Parameter = new Object[1];
        Parameter[0] = value;
        m_typeShapeRange.InvokeMember("Width",
          BindingFlags.SetProperty,
          null,
          m_objShapeRange,
          Parameter);
      }
    }

    /// <summary>
    /// Moves the shapes relative to where they are now.
    /// </summary>
    public void IncrementLeft(float fIncrement)
    {
      if (m_typeShapeRange == null || m_objShapeRange == null)
        return;
      Object[] Parameter = new Object[1];
      Parameter[0] = fIncrement;
      m_typeShapeRange.InvokeMember("IncrementLeft",
        BindingFlags.InvokeMethod,
        null,
        m_objShapeRange,
        Parameter);
    }

    public void IncrementTop(float fIncrement)
    {
      if (m_typeShapeRange == null || m_objShapeRange == null)
        return;
      Object[] Parameter = new Object[1];
      Parameter[0] = fIncrement;
      m_typeShapeRange.InvokeMember("IncrementTop",
        BindingFlags.InvokeMethod,
        null,
        m_objShapeRange,
        Parameter);
    }
  }

  /// <summary>
  /// Wraps one Excel workbook, either fetched by index through Workbooks.Item or taken from an
  /// object that Open or Add returned. Both constructors create Sheets and Styles wrappers that
  /// share the workbook object. The active sheet wrapper is cached and replaced on each ActiveSheet
  /// call.
  /// </summary>
  internal class Workbook
  {
    private Type m_typeWorkbook = null;
    private Object m_objWorkbook = null;
    private Sheets m_Sheets = null;
    private Styles m_Styles = null;
    private Worksheet m_ActiveSheet = null;

    /// <summary>
    /// Reads the workbook through the collection's Item property, using the index exactly as given.
    /// </summary>
    public Workbook(Type typeWorkbooks, Object objWorkbooks, int nIndex)
    {
      // objWorkbookにワークブックが出来る
      object[] Parameter = new object[1];
      Parameter[0] = nIndex;
      m_objWorkbook = typeWorkbooks.InvokeMember("Item",
        BindingFlags.GetProperty,
        null,
        objWorkbooks,
        Parameter);

      m_typeWorkbook = m_objWorkbook.GetType();
      if (m_typeWorkbook == null || m_objWorkbook == null)
        return;

      m_Sheets = new Sheets(m_typeWorkbook, m_objWorkbook);
      m_Styles = new Styles(m_typeWorkbook, m_objWorkbook);

      m_ActiveSheet = null;
    }

    public Workbook(Object objWorkbook)
    {
      m_objWorkbook = objWorkbook;
      m_typeWorkbook = m_objWorkbook.GetType();
      if (m_typeWorkbook == null || m_objWorkbook == null)
        return;

      m_Sheets = new Sheets(m_typeWorkbook, m_objWorkbook);
      m_Styles = new Styles(m_typeWorkbook, m_objWorkbook);

      m_ActiveSheet = null;
    }

    ~Workbook()
    {
      Release();
    }

    /// <summary>
    /// Frees the sheets, styles and cached active sheet before the workbook object itself.
    /// </summary>
    public void Release()
    {
      m_Sheets.Release();
      m_Styles.Release();

      if (m_ActiveSheet != null)
      {
        m_ActiveSheet.Release();
        m_ActiveSheet = null;
      }

      if (m_objWorkbook != null)
      {
        int nRTN = System.Runtime.InteropServices.Marshal.ReleaseComObject(m_objWorkbook);
        if (nRTN <= 0)
          m_objWorkbook = null;
      }
    }

    /// <summary>
    /// Passes the file name and the numeric file format as the first two positional arguments of
    /// SaveAs.
    /// </summary>
    public bool SaveAs(string strFileName, int nVersion)
    {
      if (m_typeWorkbook == null || m_objWorkbook == null)
        return false;

      object[] Parameter;
      Parameter = new object[2];
      Parameter[0] = strFileName;
      Parameter[1] = nVersion;
      m_typeWorkbook.InvokeMember("SaveAs",
        BindingFlags.InvokeMethod,
        null,
        m_objWorkbook,
        Parameter);
      // The late-bound call returns nothing, so success is reported once it completes.
      return true;
    }

    /// <summary>
    /// Passes From, To, Copies, Preview and the printer name positionally. An exception gives
    /// false; otherwise the result is cast to bool.
    /// </summary>
    public bool PrintOut(int nFrom, int nTo, int nCopies, bool bPreview, string strPrinterName)
    {
      if (m_typeWorkbook == null || m_objWorkbook == null)
        return false;

      object[] Parameter;
      Parameter = new object[5];
      Parameter[0] = nFrom;
      Parameter[1] = nTo;
      Parameter[2] = nCopies;
      Parameter[3] = bPreview;
      Parameter[4] = strPrinterName;
      object obj;
      try
      {
        obj = m_typeWorkbook.InvokeMember("PrintOut",
          BindingFlags.InvokeMethod,
          null,
          m_objWorkbook,
          Parameter);
      }
      catch
      {
        return false;
      }
      return (bool)obj;
    }

    /// <summary>
    /// The flag is Excel's SaveChanges argument. Returns true once the call returns without
    /// throwing.
    /// </summary>
    public bool Close(bool bSaveChanges)
    {
      if (m_typeWorkbook == null || m_objWorkbook == null)
        return false;

      Object[] Parameter = new Object[1];
      Parameter[0] = bSaveChanges;

      m_typeWorkbook.InvokeMember("Close",
        BindingFlags.InvokeMethod,
        null,
        m_objWorkbook,
        Parameter);
      return true;
    }

    /// <summary>
    /// Each call releases the previous active sheet wrapper, so a Worksheet returned earlier should
    /// not be used after the next call.
    /// </summary>
    public Worksheet ActiveSheet()
    {
      if (m_typeWorkbook == null || m_objWorkbook == null)
        return null;

      if (m_ActiveSheet != null)
      {
        m_ActiveSheet.Release();
        m_ActiveSheet = null;
      }
      Object objSheet = m_typeWorkbook.InvokeMember("ActiveSheet",
        BindingFlags.GetProperty,
        null,
        m_objWorkbook,
        null);
      m_ActiveSheet = new Worksheet(objSheet);
      return m_ActiveSheet;
    }

    public Sheets Sheets()
    {
      if (m_typeWorkbook == null || m_objWorkbook == null)
        return null;
      return m_Sheets;
    }

    /// <summary>
    /// Both Sheets overloads return the same result as the matching Worksheets overload.
    /// </summary>
    public Worksheet Sheets(int nIndex)
    {
      return Worksheets(nIndex);
    }

    public Worksheet Sheets(String strSheetName)
    {
      return Worksheets(strSheetName);
    }

    public Worksheet Worksheets(int nIndex)
    {
      if (m_typeWorkbook == null || m_objWorkbook == null)
        return null;
      return m_Sheets.Item(nIndex);
    }

    public Worksheet Worksheets(String strSheetName)
    {
      if (m_typeWorkbook == null || m_objWorkbook == null)
        return null;
      return m_Sheets.Item(strSheetName);
    }

    public Styles Styles
    {
      get
      {
        if (m_typeWorkbook == null || m_objWorkbook == null)
          return null;
        return m_Styles;
      }
    }

    /// <summary>
    /// Returns the raw COM object while this wrapper keeps ownership. Release still frees it.
    /// </summary>
    public System.Object GetDispatch()
    {
      return m_objWorkbook;
    }

    /// <summary>
    /// Copies the colour palette of wb into this workbook. Any exception, on the read or on the
    /// write, gives false.
    /// </summary>
    public bool Colors(Workbook wb)
    {
      if (m_typeWorkbook == null || m_objWorkbook == null)
        return false;

      object[] Parameter;
      try
      {
        Parameter = new object[1];
        Parameter[0] = wb.m_typeWorkbook.InvokeMember("Colors", BindingFlags.GetProperty, null, wb.m_objWorkbook, null);
        m_typeWorkbook.InvokeMember("Colors", BindingFlags.SetProperty, null, m_objWorkbook, Parameter);
      }
      catch
      {
        return false;
      }
      return true;
    }
  }
}

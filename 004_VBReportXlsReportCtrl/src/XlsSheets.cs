/*
 * Wraps Excel's Sheets and Styles collections and single worksheets, all reached by late binding
 * through InvokeMember, and frees their COM references. Each wrapper's Release also runs from its
 * finalizer. Release drops its field only when ReleaseComObject reports a count of zero or less,
 * so while the count stays higher a later call releases again. Sheets.Release releases every
 * Worksheet it handed out before releasing its own collection.
 */
using System;
using System.Collections;
using System.Reflection;

namespace VBReport.XlsReportCtrl
{
  internal class Sheets
  {
    private Type m_typeSheets = null;
    private Object m_objSheets = null;
    /// <summary>
    /// Every Worksheet made by Item is tracked here so that Release can free its COM reference.
    /// </summary>
    private ArrayList m_alWorksheet = null;

    public Sheets(Type typeWorkbook, Object objWorkbook)
    {
      m_objSheets = typeWorkbook.InvokeMember("Sheets",
        BindingFlags.GetProperty,
        null,
        objWorkbook,
        null);

      // A null Sheets property leaves the type and the list unset, so Item then returns null.
      if (m_objSheets == null)
        return;

      m_typeSheets = m_objSheets.GetType();
      m_alWorksheet = new ArrayList();
    }

    ~Sheets()
    {
      Release();
    }

    public void Release()
    {
      if (m_alWorksheet != null)
      {
        for (int i = 0; i < m_alWorksheet.Count; i++)
          ((Worksheet)m_alWorksheet[i]).Release();
        // Clearing the list keeps a second Release from releasing the worksheets again.
        m_alWorksheet = null;
      }

      if (m_objSheets != null)
      {
        int nRTN = System.Runtime.InteropServices.Marshal.ReleaseComObject(m_objSheets);
        if (nRTN <= 0)
          m_objSheets = null;
      }
    }

    public Worksheet Item(int nIndex)
    {
      return Item((Object)nIndex);
    }

    public Worksheet Item(string strSheetName)
    {
      return Item((Object)strSheetName);
    }

    /// <summary>
    /// Excel's Sheets.Item takes either a 1-based index or a sheet name.
    /// </summary>
    private Worksheet Item(Object objIndex)
    {
      if (m_typeSheets == null || m_objSheets == null)
        return null;

      object[] Parameter = new object[1];
      Parameter[0] = objIndex;
      Object objSheet = m_typeSheets.InvokeMember("Item",
        BindingFlags.GetProperty,
        null,
        m_objSheets,
        Parameter);
      if (objSheet == null)
        return null;

      // A new wrapper is made and tracked on every call, even for a sheet fetched before, and each
      // is released by Sheets.Release.
      Worksheet ws = new Worksheet(objSheet);
      m_alWorksheet.Add(ws);
      return ws;
    }
  }

  internal class Styles
  {
    private Object m_objStyles = null;

    public Styles(Type typeWorkbook, Object objWorkbook)
    {
      m_objStyles = typeWorkbook.InvokeMember("Styles",
        BindingFlags.GetProperty,
        null,
        objWorkbook,
        null);
    }

    ~Styles()
    {
      Release();
    }

    public void Release()
    {
      if (m_objStyles != null)
      {
        int nRTN = System.Runtime.InteropServices.Marshal.ReleaseComObject(m_objStyles);
        if (nRTN <= 0)
          m_objStyles = null;
      }
    }
  }

  internal class Worksheet
  {
    private Object m_objWorksheet = null;

    public Worksheet(Object objWorksheet)
    {
      m_objWorksheet = objWorksheet;
    }

    ~Worksheet()
    {
      Release();
    }

    public void Release()
    {
      if (m_objWorksheet != null)
      {
        int nRTN = System.Runtime.InteropServices.Marshal.ReleaseComObject(m_objWorksheet);
        if (nRTN <= 0)
          m_objWorksheet = null;
      }
    }
  }
}

Imports System.IO

''' <summary>
''' The desk's logs, appended beside the program as SPJr_ERR.txt is: SPJr_Trace.txt (what was done),
''' SPJr_Exception.txt (errors), and 読書通帳.txt, the reading passbook's records of loans.
''' </summary>
Public Module clsCommon2

    Public Sub WriteTraceLog(ByVal message As String, Optional ByVal ex As Exception = Nothing)
        AppendLog("SPJr_Trace.txt", message, ex)
    End Sub

    Public Sub WriteExceptionLog(ByVal message As String, ByVal ex As Exception)
        AppendLog("SPJr_Exception.txt", message, ex)
    End Sub

    ''' <summary>
    ''' Records one loan in the reading passbook (読書通帳), as one tab-separated line: the kind
    ''' of entry, loan date, time, due date, return date, borrower number, name, date, two counts
    ''' (1 and 1 for one loan), class, registration number, ISBN, title, price, author, publisher,
    ''' classification and page count.
    ''' </summary>
    Public Sub WriteBankbook(ByVal kind As Integer, ByVal rentalDate As String, ByVal rentalTime As String, _
                             ByVal dueDate As String, ByVal returnDate As String, ByVal guestCode As String, _
                             ByVal guestName As String, ByVal entryDate As String, ByVal count1 As Integer, _
                             ByVal count2 As Integer, ByVal guestClass As String, ByVal bookNo As String, _
                             ByVal isbn As String, ByVal title As String, ByVal price As Integer, _
                             ByVal author As String, ByVal publisher As String, ByVal classification As String, _
                             ByVal pageCount As Integer, ByVal remarks As Object)
        Dim fields() As Object = {kind, rentalDate, rentalTime, dueDate, returnDate, guestCode, guestName, entryDate, _
                                  count1, count2, guestClass, bookNo, isbn, title, price, author, publisher, _
                                  classification, pageCount}
        File.AppendAllText(Path.Combine(Application.StartupPath, "読書通帳.txt"), _
                           String.Join(vbTab, fields) & vbCrLf, System.Text.Encoding.Default)
    End Sub

    Private Sub AppendLog(ByVal fileName As String, ByVal message As String, ByVal ex As Exception)
        Dim text As String = vbCrLf & Now & ":" & message
        If ex IsNot Nothing Then text &= vbCrLf & ex.ToString
        File.AppendAllText(Path.Combine(Application.StartupPath, fileName), text, System.Text.Encoding.Default)
    End Sub

End Module

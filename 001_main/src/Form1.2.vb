Option Strict Off
Imports System.Data.SqlClient
Imports System.IO.File
Imports System.Globalization.CultureInfo
Imports VB = Microsoft.VisualBasic


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The path is built from the executable's folder, not the current directory, so the settings
    ''' file must sit beside the program.
    ''' </summary>
    Dim School As String = Application.StartupPath & "\SpJrConfig.xml"
    ''' <summary>
    ''' VB array bounds are upper indexes, so this holds 9 entries, indexed 0 to 8.
    ''' </summary>
    Dim SearchKey(8) As Rec_Search
    Private dtSet As DataSet = New DataSet
    ''' <summary>
    ''' -1 marks that no row has been taken yet; valid row indexes start at 0.
    ''' </summary>
    Private lastRow As Int32 = -1
    ''' <summary>
    ''' This holds 15 messages, indexed 0 to 14.
    ''' </summary>
    Dim LOCAL_MSG(14) As String
    ''' <summary>
    ''' This holds 3 entries, indexed 0 to 2.
    ''' </summary>
    Dim S_serch(2) As Object
    Private objSerach As New ClsSerach

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        Connection = MC.Str.GetServerConnection()
        ' Connection is already set when CreateNo runs, and both come after InitializeComponent,
        ' so the controls exist by then.
        CreateNo()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose; on the finalizer path
        ' disposing is False and they are left alone.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' This runs whether or not disposing is True, so the base form always gets its own
        ' cleanup.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' The table is created when the field is initialised, before the constructor body runs.
    ''' </summary>
    Friend WithEvents tblSearch As System.Data.DataTable = New System.Data.DataTable
End Class

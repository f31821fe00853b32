Partial Class frm_14_Search
    Inherits System.Windows.Forms.Form

    Dim Cn As New System.Data.SqlClient.SqlConnection
    Dim SQL As System.Data.SqlClient.SqlCommand
    Dim Cn2 As New System.Data.SqlClient.SqlConnection
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents tblSearch2 As New System.Data.DataTable
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Dim SQL2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents M_Button1 As M_Button.M_Button

    Dim objSerach As New ClsSerach

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Grid_Search As System.Windows.Forms.DataGrid
    Friend WithEvents tblSearch As New System.Data.DataTable
    Friend WithEvents lbl_item As System.Windows.Forms.Label
    Friend WithEvents lbl_start As System.Windows.Forms.Label
    Friend WithEvents grp_Search As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_1 As System.Windows.Forms.Label
    Friend WithEvents cob_item1 As System.Windows.Forms.ComboBox
    Friend WithEvents txt_start1 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_3 As System.Windows.Forms.Label
    Friend WithEvents lbl_2 As System.Windows.Forms.Label
    Friend WithEvents cob_item2 As System.Windows.Forms.ComboBox
    Friend WithEvents txt_start2 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_4 As System.Windows.Forms.Label
    Friend WithEvents lbl_and As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_or As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_and2 As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_or2 As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_5 As System.Windows.Forms.Label
    Friend WithEvents cob_item3 As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_6 As System.Windows.Forms.Label
    Friend WithEvents but_first As System.Windows.Forms.Button
    Friend WithEvents but_proceed As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents but_Next As System.Windows.Forms.Button
    Friend WithEvents but_last As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txt_start3 As System.Windows.Forms.TextBox
    Friend WithEvents cob_start1 As System.Windows.Forms.ComboBox
    Friend WithEvents cob_start2 As System.Windows.Forms.ComboBox
    Friend WithEvents cob_start3 As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_Date5 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txt_Date3 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txt_Date1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents but_search As M_Button.M_Button
    Friend WithEvents but_Close As M_Button.M_Button

    Dim School_Mode As Integer
    Dim Strubg As String
    Dim Flg_Yoyaku As Integer
    Dim School As String = System.Windows.Forms.Application.StartupPath & "\SpJrConfig.xml"
    Dim P_Flg As Integer
    Dim KensakuFILENAME As String
    Public OwnerFormName As String
    Friend SearchKey(3) As Rec_Search
    Dim Connection As String
    Dim VerticalScrollBarWidth As Integer
    Dim oConn As New System.Data.SqlClient.SqlConnection
    Dim oCommand As New System.Data.SqlClient.SqlCommand
    Dim oDataReader As System.Data.SqlClient.SqlDataReader
    Dim strSQL As String
    Dim oDa As System.Data.SqlClient.SqlDataAdapter
    Dim dtSet As New System.Data.DataSet("検索")
    Dim dtSet2 As New System.Data.DataSet("検索2")
    Dim lastRow As Integer = -1
    Dim ImagePath As String
    Dim ImagePath2 As String
    Dim tblStyle As System.Windows.Forms.DataGridTableStyle
    Dim LOCAL_MSG(13) As String
    Dim Rec_Count As Integer
    Dim S_serch(2) As Object
    Dim strXml As String
    Private Shared _frm_14_Search_Instance As frm_14_Search
    Public Id As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Connection = MC.Str.GetServerConnection()
        CreateNo()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class

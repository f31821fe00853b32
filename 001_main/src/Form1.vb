Imports System.Drawing.Printing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' Typed as the IContainer interface, so any container implementation can be assigned here. It
    ''' stays Nothing until code creates one.
    ''' </summary>
    Private components As System.ComponentModel.IContainer


#End Region

    Private School_Mode As Integer
    Private Strubg As String                            'SQL時　検索キーになる文字列格納
    ''' <summary>
    ''' Because this is an Integer rather than a Boolean, it can hold values other than 0 and 1.
    ''' Code that tests it should compare with 1 rather than treat any nonzero value as set.
    ''' </summary>
    Private Flg_Yoyaku As Integer                        '予約検索の時１
    ''' <summary>
    ''' This String is Nothing until assigned. VB's = operator treats Nothing as equal to "", so a
    ''' check such as KensakuFILENAME = "" is True both before assignment and after an empty
    ''' assignment.
    ''' </summary>
    Private KensakuFILENAME As String
    ''' <summary>
    ''' Public, so other forms can set it before this form is shown.
    ''' </summary>
    Public OwnerFormName As String
    ''' <summary>
    ''' Dim at class level declares Private fields. Numeric ones start at 0, and strings and arrays
    ''' start at Nothing until assigned.
    ''' </summary>
    Dim forcurs As Integer
    Dim nMouseForcus As Integer


    ''' <summary>
    ''' This holds only text, not an open connection object. While it is Nothing, VB's &amp;
    ''' operator treats it as an empty string, so concatenating it yields just the other operand
    ''' instead of failing.
    ''' </summary>
    Dim Connection As String
    Dim VerticalScrollBarWidth As Integer
    ''' <summary>
    ''' Friend makes this control visible to any code in the same assembly, not only to this form.
    ''' Declaring it WithEvents lets its events be bound by Handles clauses.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Each button is WithEvents, so handlers bind to it through Handles clauses naming this field.
    ''' Renaming or removing a field breaks every Handles clause that names it.
    ''' </summary>
    Friend WithEvents M_Button1 As M_Button.M_Button
    Friend WithEvents M_Button2 As M_Button.M_Button
    Friend WithEvents M_Button3 As M_Button.M_Button
    Friend WithEvents M_Button4 As M_Button.M_Button
    Friend WithEvents M_Button5 As M_Button.M_Button
    Friend WithEvents M_Button6 As M_Button.M_Button
    Friend WithEvents M_Button7 As M_Button.M_Button
    Friend WithEvents M_Button8 As M_Button.M_Button
    Friend WithEvents M_Button9 As M_Button.M_Button
    Friend WithEvents M_Button10 As M_Button.M_Button
    Friend WithEvents M_Button11 As M_Button.M_Button
    Friend WithEvents M_Button12 As M_Button.M_Button
    Friend WithEvents M_Button13 As M_Button.M_Button
    Friend WithEvents M_Button14 As M_Button.M_Button
    Friend WithEvents M_Button15 As M_Button.M_Button
    Friend WithEvents M_Button16 As M_Button.M_Button
    Friend WithEvents M_Button17 As M_Button.M_Button
    Friend WithEvents M_Button18 As M_Button.M_Button
    Friend WithEvents M_Button19 As M_Button.M_Button
    Friend WithEvents M_Button20 As M_Button.M_Button
    Friend WithEvents M_Button21 As M_Button.M_Button
    Friend WithEvents M_Button22 As M_Button.M_Button
    Friend WithEvents M_Button23 As M_Button.M_Button
    Friend WithEvents M_Button24 As M_Button.M_Button
    Friend WithEvents M_Button25 As M_Button.M_Button
    Friend WithEvents M_Button26 As M_Button.M_Button
    Friend WithEvents M_Button27 As M_Button.M_Button
    Friend WithEvents M_Button28 As M_Button.M_Button
    Friend WithEvents M_Button29 As M_Button.M_Button
    Friend WithEvents M_Button30 As M_Button.M_Button
    Friend WithEvents M_Button31 As M_Button.M_Button
    Friend WithEvents M_Button32 As M_Button.M_Button
    Friend WithEvents M_Button33 As M_Button.M_Button
    Friend WithEvents M_Button34 As M_Button.M_Button
    Friend WithEvents M_Button35 As M_Button.M_Button
    Friend WithEvents M_Button36 As M_Button.M_Button
    Friend WithEvents M_Button37 As M_Button.M_Button
    Friend WithEvents M_Button38 As M_Button.M_Button
    Friend WithEvents M_Button39 As M_Button.M_Button
    Friend WithEvents M_Button40 As M_Button.M_Button
    Friend WithEvents M_Button41 As M_Button.M_Button
    Friend WithEvents M_Button42 As M_Button.M_Button
    Friend WithEvents M_Button43 As M_Button.M_Button
    Friend WithEvents M_Button44 As M_Button.M_Button
    Friend WithEvents M_Button45 As M_Button.M_Button
    Friend WithEvents M_Button46 As M_Button.M_Button
    Friend WithEvents M_Button47 As M_Button.M_Button
    Friend WithEvents M_Button48 As M_Button.M_Button
    Friend WithEvents M_Button49 As M_Button.M_Button
    Friend WithEvents M_Button50 As M_Button.M_Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' These buttons share the WithEvents binding of the numbered buttons. Assigning a new M_Button
    ''' to one of these fields detaches the Handles-bound handlers from the old instance and
    ''' attaches them to the new one.
    ''' </summary>
    Friend WithEvents M_B05 As M_Button.M_Button
    Friend WithEvents M_B03 As M_Button.M_Button
    Friend WithEvents M_B01 As M_Button.M_Button
    Friend WithEvents M_B95 As M_Button.M_Button
    Friend WithEvents M_B94 As M_Button.M_Button
    Friend WithEvents M_B93 As M_Button.M_Button
    Friend WithEvents M_B92 As M_Button.M_Button
    Friend WithEvents M_B91 As M_Button.M_Button
    Friend WithEvents M_B85 As M_Button.M_Button
    Friend WithEvents M_B83 As M_Button.M_Button
    Friend WithEvents M_B81 As M_Button.M_Button
    Friend WithEvents M_Button51 As M_Button.M_Button
    ''' <summary>
    ''' One ToolTip component can serve many controls. Each control gets its own hover text through
    ''' SetToolTip.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' TextBox.Text returns an empty string, not Nothing, when the box is blank. Code reading it
    ''' can therefore test against "" directly.
    ''' </summary>
    Friend WithEvents txt_Syomei As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A GroupBox owns the controls placed inside it. Hiding, disabling or moving the box applies
    ''' to all of them at once.
    ''' </summary>
    Friend WithEvents grp_Search As System.Windows.Forms.GroupBox
    Friend WithEvents but_search As M_Button.M_Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Each of these three ComboBoxes reports SelectedIndex as -1 while nothing is selected. Code
    ''' that uses the index to look up an item must handle -1 first.
    ''' </summary>
    Friend WithEvents cob_Narabi1 As System.Windows.Forms.ComboBox
    Friend WithEvents cob_Narabi2 As System.Windows.Forms.ComboBox
    Friend WithEvents cob_Narabi3 As System.Windows.Forms.ComboBox
    Friend WithEvents but_Decision As M_Button.M_Button
    ''' <summary>
    ''' Setting a Panel's Visible property to False hides every control it contains, whatever each
    ''' child's own Visible value is.
    ''' </summary>
    Friend WithEvents pl_Keyword As System.Windows.Forms.Panel
    Friend WithEvents txt_KeyWord As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents M_B013 As M_Button.M_Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    ''' <summary>
    ''' A DataGrid takes its column layouts from the DataGridTableStyle objects in its TableStyles
    ''' collection. A style kept only in a field such as tblStyle has no effect on the grid until it
    ''' is added there.
    ''' </summary>
    Friend WithEvents Grid_Search As System.Windows.Forms.DataGrid
    Friend WithEvents Panel7 As System.Windows.Forms.Panel

    Dim ImagePath As String
    Dim ImagePath2 As String

    ''' <summary>
    ''' A DataGridTableStyle takes effect on a DataGrid only when its MappingName matches the name
    ''' of the bound list. Otherwise the grid shows its default columns.
    ''' </summary>
    Dim tblStyle As DataGridTableStyle
    ''' <summary>
    ''' This starts at 0 like the other Integer fields. Before any code sets it, a test such as
    ''' Rec_Count = 0 is True whether or not any rows exist.
    ''' </summary>
    Dim Rec_Count As Integer

End Class

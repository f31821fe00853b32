Partial Class frm_Etc_Yoyaku
	Inherits System.Windows.Forms.Form

	Friend WithEvents but_Release As System.Windows.Forms.Button
	Friend WithEvents but_Ichiran As System.Windows.Forms.Button
	Friend WithEvents but_Close As System.Windows.Forms.Button
	Friend WithEvents Grid_Yoyaku As System.Windows.Forms.DataGrid
	Friend WithEvents DG_Ranking As System.Windows.Forms.DataGrid
	Friend WithEvents Gakkou As System.Windows.Forms.Label
	Friend WithEvents lbl_BookCode1 As System.Windows.Forms.Label
	Friend WithEvents txt_Name_OLD As System.Windows.Forms.Label
	Friend WithEvents txt_Name As System.Windows.Forms.TextBox
	Friend WithEvents Panel_User As System.Windows.Forms.Panel
	Friend WithEvents GB_User As System.Windows.Forms.GroupBox
	Friend WithEvents LV_User As System.Windows.Forms.ListView
	Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txt_Kigen As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lbl_Message As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class

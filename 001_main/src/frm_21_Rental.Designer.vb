Partial Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    Friend WithEvents btu_Class As M_Button.M_Button
    Friend WithEvents btu_Henkou As M_Button.M_Button
    Friend WithEvents btu_Torikesi As M_Button.M_Button
    Friend WithEvents btu_Yoyaku As M_Button.M_Button
    Friend WithEvents btu_Henkyaku As M_Button.M_Button
    Friend WithEvents btu_Kasidasi As M_Button.M_Button
    Friend WithEvents txt_BooksCode As System.Windows.Forms.TextBox
    Friend WithEvents txt_GuestCode As System.Windows.Forms.TextBox
    Friend WithEvents txt_Simei As System.Windows.Forms.Label
    Friend WithEvents lbl_Yotei As System.Windows.Forms.Label
    Friend WithEvents txt_Seito_No As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class

Partial Class frm_14_Search
    Inherits System.Windows.Forms.Form

End Class

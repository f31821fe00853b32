''' <summary>The certificate-printing form; only handlers that nothing wires open it.</summary>
Public Class frmCreate
    Inherits System.Windows.Forms.Form
End Class

''' <summary>The form of the world map's hidden TEST button.</summary>
Public Class Form21
    Inherits System.Windows.Forms.Form
End Class

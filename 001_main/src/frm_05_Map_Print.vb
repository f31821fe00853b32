''' <summary>
''' Declares the form type; no fields, methods or event handlers are defined here.
''' </summary>
Public Class frm_05_Map_Print

End Class

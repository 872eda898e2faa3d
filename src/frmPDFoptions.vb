''' <summary>
''' Declares a class with no fields, methods or event handlers of its own.
''' </summary>
Public Class frmPDFoptions

End Class

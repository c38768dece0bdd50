''' <summary>
''' Declares the frmNetPos class; its body here holds no fields, methods or handlers.
''' </summary>
Public Class frmNetPos

End Class

''' <summary>
''' Declares an empty class body with no fields, methods or handlers.
''' </summary>
Public Class frmHomeBRBPP

End Class

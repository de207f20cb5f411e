''' <summary>
''' Declares the class frmMessage, which defines no members or behavior of its own.
''' </summary>
Public Class frmMessage

End Class

''' <summary>
''' Declares the wait window's form class, adding no members of its own.
''' </summary>
Public Class frmWait

End Class

''' <summary>
''' Declares the map form class, with no members defined here.
''' </summary>
Public Class frmMap

End Class

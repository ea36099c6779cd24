' Declares an empty form class with no members of its own.
Imports DigitalPro
Namespace Global.DigitalPro
Public Class frmInvisible

End Class
End Namespace

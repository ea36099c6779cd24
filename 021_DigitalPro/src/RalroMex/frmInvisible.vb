Imports DigitalPro
Namespace Global.RalroMex
''' <summary>
''' Hidden helper form; its controls are set up in the designer partial.
''' </summary>
Public Class frmInvisible

End Class
End Namespace

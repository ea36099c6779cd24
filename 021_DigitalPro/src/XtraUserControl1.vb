''' <summary>
''' Declares a public class that defines no fields, properties or methods.
''' </summary>
Public Class XtraUserControl1

End Class

''' <summary>
''' Holds three ActiveX controls whose saved state loads from the form's resources.
''' </summary>
Public Class frmVersions
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class

Option Explicit On 

''' <summary>
''' Enter returns OK, Escape returns Cancel; neither radio option starts checked.
''' </summary>
Public Class dpConfirmDelete

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

End Class

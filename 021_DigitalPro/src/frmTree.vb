''' <summary>
''' Hosts one cSmartTree docked to fill the whole client area.
''' </summary>
Friend Class frmTree
    Inherits DevExpress.XtraEditors.XtraForm

    Friend IsDialog As Boolean = False
    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class

Option Explicit On

''' <summary>
''' Lists the folders of recently captured or cataloged images; frmMain fills lblHeader and
''' txtRecentFolders, one folder a line.
''' </summary>
Friend Class frmRecentActivity

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class

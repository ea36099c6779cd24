' Shows the shooting counts held in the shared gStats object as formatted labels, refreshing them
' on load and after each reset or update. Closing the form releases the main window's statistics
' button.
Option Strict Off
Option Explicit On
Friend Class frmStats

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub btnReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnReset.Click
        Dim rtn As Integer

        rtn = DevExpress.XtraEditors.XtraMessageBox.Show("Are you sure you want to reset your shooting statistics?", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)
        If rtn = MsgBoxResult.Yes Then
            ' The reset runs only when the user answers Yes.
            gStats.Reset_Renamed()
        End If
        ' Runs whatever the answer, so answering No still refreshes the labels.
        displayStats()
    End Sub

    Private Sub btnUpdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnUpdate.Click
        ' Labels change only when displayStats runs, so the update must come first.
        gStats.Update()
        displayStats()
    End Sub

    Private Sub frmStats_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = "Shooting stats for: " & DP.SPLicense.UserName
        displayStats()
    End Sub

    Private Sub frmStats_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        fMain.btnStatisticsWindow.Down = False
    End Sub

    Public Sub displayStats()
        ' The trailing 0 keeps zero visible as "0"; 1234567 shows as "1,234,567".
        lblNFiled.Text = Format(gStats.NFiled, "#,###,##0")
        lblNDeleted.Text = Format(gStats.NDeleted, "#,###,##0")
        lblNSubmitted.Text = Format(gStats.NSubmitted, "#,###,##0")
        lblNLoaded.Text = Format(gStats.NLoaded, "#,###,##0")
        lblPKeeper.Text = gStats.PKeeperCaption
        lblNSubmissions.Text = Format(gStats.NSubmissions, "##0")
        lblNShoots.Text = Format(gStats.NShoots, "##0")
        lblNUnfiled.Text = Format(gStats.NUnfiled, "###,##0")
        lblNActive.Text = Format(gStats.NActive, "###,##0")
        ' These three labels are always left blank here.
        lblFCSize.Text = ""
        lblNFCFolders.Text = ""
        lblNFCImages.Text = ""
        ' The "d" format gives the short date pattern of the current culture.
        lblSince.Text = "Shooting data since: " & Format(gStats.dateReset, "d")
    End Sub

End Class

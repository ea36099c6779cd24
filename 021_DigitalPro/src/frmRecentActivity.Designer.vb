Partial Class frmRecentActivity
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents txtRecentFolders As System.Windows.Forms.TextBox
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblHeader = New System.Windows.Forms.Label
        Me.txtRecentFolders = New System.Windows.Forms.TextBox
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.Location = New System.Drawing.Point(8, 8)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(476, 34)
        Me.lblHeader.TabIndex = 0
        '
        'txtRecentFolders
        '
        Me.txtRecentFolders.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRecentFolders.Location = New System.Drawing.Point(8, 46)
        Me.txtRecentFolders.Multiline = True
        Me.txtRecentFolders.Name = "txtRecentFolders"
        Me.txtRecentFolders.ReadOnly = True
        Me.txtRecentFolders.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtRecentFolders.Size = New System.Drawing.Size(476, 260)
        Me.txtRecentFolders.TabIndex = 1
        Me.txtRecentFolders.WordWrap = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(411, 314)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(73, 30)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        '
        'frmRecentActivity
        '
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(492, 352)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.txtRecentFolders)
        Me.Controls.Add(Me.lblHeader)
        Me.Name = "frmRecentActivity"
        Me.Text = "Recent Activity"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

End Class

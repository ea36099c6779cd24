Partial Class frmPropertyEditor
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
    Friend WithEvents gridProperties As System.Windows.Forms.PropertyGrid
    Friend WithEvents btnOkay As DevExpress.XtraEditors.SimpleButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gridProperties = New System.Windows.Forms.PropertyGrid
        Me.btnOkay = New DevExpress.XtraEditors.SimpleButton
        Me.SuspendLayout()
        '
        'gridProperties
        '
        Me.gridProperties.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridProperties.Location = New System.Drawing.Point(8, 8)
        Me.gridProperties.Name = "gridProperties"
        Me.gridProperties.Size = New System.Drawing.Size(376, 400)
        Me.gridProperties.TabIndex = 0
        '
        'btnOkay
        '
        Me.btnOkay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOkay.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOkay.Location = New System.Drawing.Point(311, 418)
        Me.btnOkay.Name = "btnOkay"
        Me.btnOkay.Size = New System.Drawing.Size(73, 30)
        Me.btnOkay.TabIndex = 1
        Me.btnOkay.Text = "Okay"
        '
        'frmPropertyEditor
        '
        Me.AcceptButton = Me.btnOkay
        Me.CancelButton = Me.btnOkay
        Me.ClientSize = New System.Drawing.Size(392, 456)
        Me.Controls.Add(Me.btnOkay)
        Me.Controls.Add(Me.gridProperties)
        Me.Name = "frmPropertyEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Properties"
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class

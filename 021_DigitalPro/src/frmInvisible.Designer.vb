Imports DigitalPro
Namespace Global.DigitalPro
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInvisible
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.iconViewer = New LogicNP.FileViewControl.FileView(Me.components)
        Me.ShellNotifyIcon1 = New LogicNP.ShellObjects.ShellNotifyIcon(Me.components)
        CType(Me.ShellNotifyIcon1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'iconViewer
        '
        Me.iconViewer.Location = New System.Drawing.Point(34, 21)
        Me.iconViewer.Name = "iconViewer"
        Me.iconViewer.Size = New System.Drawing.Size(147, 119)
        Me.iconViewer.TabIndex = 0
        Me.iconViewer.Text = "FileView1"
        '
        'ShellNotifyIcon1
        '
        Me.ShellNotifyIcon1.Host = Me
        '
        'frmInvisible
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.iconViewer)
        Me.Name = "frmInvisible"
        Me.Text = "frmInvisible"
        CType(Me.ShellNotifyIcon1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents iconViewer As LogicNP.FileViewControl.FileView
    Friend WithEvents ShellNotifyIcon1 As LogicNP.ShellObjects.ShellNotifyIcon
End Class
End Namespace

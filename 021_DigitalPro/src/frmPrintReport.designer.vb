<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmPrintReport
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnPreview = New DevExpress.XtraEditors.SimpleButton
        Me.btnPrint = New DevExpress.XtraEditors.SimpleButton
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.cmbReportList = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me._Frame2_1 = New DevExpress.XtraEditors.GroupControl
        Me.chkCalendarTo = New DevExpress.XtraEditors.CheckEdit
        Me.ctlCalendarTo = New System.Windows.Forms.DateTimePicker
        Me._Frame2_0 = New DevExpress.XtraEditors.GroupControl
        Me.ctlCalendarFrom = New System.Windows.Forms.DateTimePicker
        Me.chkCalendarFrom = New DevExpress.XtraEditors.CheckEdit
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        CType(Me._Frame2_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._Frame2_1.SuspendLayout()
        CType(Me._Frame2_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._Frame2_0.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(473, 22)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(100, 30)
        Me.btnPreview.TabIndex = 0
        Me.btnPreview.Text = "Print w. Preview..."
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(473, 60)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(100, 30)
        Me.btnPrint.TabIndex = 1
        Me.btnPrint.Text = "Print"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(473, 112)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 30)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'cmbReportList
        '
        Me.cmbReportList.Location = New System.Drawing.Point(20, 82)
        Me.cmbReportList.Name = "cmbReportList"
        Me.cmbReportList.Size = New System.Drawing.Size(187, 21)
        Me.cmbReportList.TabIndex = 3
        Me.cmbReportList.Text = "ComboBox1"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(27, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(180, 15)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Select Report to Print:"
        '
        '_Frame2_1
        '
        Me._Frame2_1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me._Frame2_1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame2_1.Appearance.Options.UseBackColor = True
        Me._Frame2_1.Appearance.Options.UseForeColor = True
        Me._Frame2_1.Controls.Add(Me.chkCalendarTo)
        Me._Frame2_1.Controls.Add(Me.ctlCalendarTo)
        Me._Frame2_1.Location = New System.Drawing.Point(247, 149)
        Me._Frame2_1.Name = "_Frame2_1"
        Me._Frame2_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame2_1.Size = New System.Drawing.Size(210, 82)
        Me._Frame2_1.TabIndex = 16
        '
        'chkCalendarTo
        '
        Me.chkCalendarTo.BackColor = System.Drawing.Color.Transparent
        Me.chkCalendarTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCalendarTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCalendarTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCalendarTo.Location = New System.Drawing.Point(13, 22)
        Me.chkCalendarTo.Name = "chkCalendarTo"
        Me.chkCalendarTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCalendarTo.Size = New System.Drawing.Size(168, 15)
        Me.chkCalendarTo.TabIndex = 19
        Me.chkCalendarTo.Text = "On or Before:"
        '
        'ctlCalendarTo
        '
        Me.ctlCalendarTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.ctlCalendarTo.Location = New System.Drawing.Point(13, 45)
        Me.ctlCalendarTo.Name = "ctlCalendarTo"
        Me.ctlCalendarTo.Size = New System.Drawing.Size(183, 20)
        Me.ctlCalendarTo.TabIndex = 0
        '
        '_Frame2_0
        '
        Me._Frame2_0.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me._Frame2_0.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame2_0.Appearance.Options.UseBackColor = True
        Me._Frame2_0.Appearance.Options.UseForeColor = True
        Me._Frame2_0.Controls.Add(Me.ctlCalendarFrom)
        Me._Frame2_0.Controls.Add(Me.chkCalendarFrom)
        Me._Frame2_0.Location = New System.Drawing.Point(20, 149)
        Me._Frame2_0.Name = "_Frame2_0"
        Me._Frame2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame2_0.Size = New System.Drawing.Size(212, 82)
        Me._Frame2_0.TabIndex = 15
        '
        'ctlCalendarFrom
        '
        Me.ctlCalendarFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.ctlCalendarFrom.Location = New System.Drawing.Point(13, 45)
        Me.ctlCalendarFrom.Name = "ctlCalendarFrom"
        Me.ctlCalendarFrom.Size = New System.Drawing.Size(183, 20)
        Me.ctlCalendarFrom.TabIndex = 18
        '
        'chkCalendarFrom
        '
        Me.chkCalendarFrom.BackColor = System.Drawing.Color.Transparent
        Me.chkCalendarFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCalendarFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCalendarFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCalendarFrom.Location = New System.Drawing.Point(13, 22)
        Me.chkCalendarFrom.Name = "chkCalendarFrom"
        Me.chkCalendarFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCalendarFrom.Size = New System.Drawing.Size(188, 15)
        Me.chkCalendarFrom.TabIndex = 17
        Me.chkCalendarFrom.Text = "On or After:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(27, 127)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(186, 15)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Date Range:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(33, 261)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(180, 15)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Sort by:"
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(27, 284)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(186, 21)
        Me.ComboBox1.TabIndex = 18
        Me.ComboBox1.Text = "ComboBox1"
        '
        'frmPrintReport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(593, 477)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me._Frame2_1)
        Me.Controls.Add(Me._Frame2_0)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbReportList)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnPreview)
        Me.Name = "frmPrintReport"
        Me.Text = "Print DigitalPro Image Report"
        CType(Me._Frame2_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me._Frame2_1.ResumeLayout(False)
        CType(Me._Frame2_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me._Frame2_0.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnPreview As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnPrint As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmbReportList As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents _Frame2_1 As DevExpress.XtraEditors.GroupControl
    Public WithEvents chkCalendarTo As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ctlCalendarTo As System.Windows.Forms.DateTimePicker
    Public WithEvents _Frame2_0 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents ctlCalendarFrom As System.Windows.Forms.DateTimePicker
    Public WithEvents chkCalendarFrom As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
End Class

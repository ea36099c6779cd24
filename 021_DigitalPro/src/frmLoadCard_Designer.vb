Partial Class frmLoadCard
#Region " Windows Form Designer generated code "

    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Public WithEvents fields let other code reach these controls and let methods declared with
    ''' Handles clauses receive their events.
    ''' </summary>
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents btnPatternHelp As DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' Despite its prefix, frmTag is a DevExpress GroupControl, not a form.
    ''' </summary>
    Public WithEvents frmTag As DevExpress.XtraEditors.GroupControl
    Public WithEvents Frame2 As DevExpress.XtraEditors.GroupControl
    Public WithEvents btnBackupFolder As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnPatternHelpImage As DevExpress.XtraEditors.SimpleButton
#End Region 
End Class

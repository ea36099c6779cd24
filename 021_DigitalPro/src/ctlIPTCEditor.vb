' Declares the fields and lifecycle of a DevExpress XtraUserControl used as an IPTC metadata
' editor. The constructor builds the designer controls and then runs InitControls. Dispose
' releases the designer component container before disposing the base control, and reports any
' failure from that step instead of letting it escape.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility
Imports DigitalPro.imageDB
Imports Atalasoft.dotImage.Lib

#Region "IPTC Editor"

Partial Public Class ctlIPTCEditor
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmbPriority As System.Windows.Forms.ComboBox
    Public WithEvents btnRemoveKeyword As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnAddKeyword As DevExpress.XtraEditors.SimpleButton
    Public WithEvents _lblComments_29 As System.Windows.Forms.Label
    Public WithEvents lblIPTCKeywords As System.Windows.Forms.Label
    Public WithEvents txtIPTCCaption As DevExpress.XtraEditors.MemoEdit
    Public WithEvents lblIPTCObjectName As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCCountry0 As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCState As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCCity As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCByTitle As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCByline As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCSpecialInstructions As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCSuppCategories As System.Windows.Forms.ComboBox

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Runs only after InitializeComponent, so the designer-created controls already exist when
        ' it is called.
        InitControls()

    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The component container is released only on an explicit dispose, not when Dispose is
        ' reached from finalization with Disposing set to False.
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' An exception from the base dispose goes to DP.dpEx with a fixed message and the False
        ' flag, and it is not rethrown to the caller.
        Try
            MyBase.Dispose(Disposing)
        Catch ex As Exception
            DP.dpEx(ex, "Failed trying to dispose IPTC Edit control", False)
        End Try

    End Sub

    Private initialEStruct As DigitalPro.imageDB.ImageMetaStruct
    Private Const DP_IPTC_MAX_FIELDS As Short = 20
    Private ctlEdited As System.Windows.Forms.Control
    Private strEdited As String
    Private bEditing As Boolean
    Private bSettingData As Boolean = False

    Private bEdited As Boolean
    Private bEditedKeywords As Boolean
    Private bEditedCategories As Boolean
    Private bReadOnly As Boolean
    Private bWriteLists As Boolean
    ''' <summary>
    ''' Friend makes this flag visible to other code in the same assembly, and it starts as False.
    ''' </summary>
    Friend bInit As Boolean = False
    Private oldEStruct As DigitalPro.imageDB.ImageMetaStruct
    Private newEstruct As DigitalPro.imageDB.ImageMetaStruct

    Private mImage As clImage
    Private SetIPTCOnType As Boolean = True

    ''' <summary>
    ''' These constants have no As clause, so each one takes its type from its string literal.
    ''' </summary>
    Const DP_IPTC_NO_DATE = "(no IPTC date)"
    Const DP_IPTC_NO_DATE_EDIT = "(click to set IPTC date)"
    ''' <summary>
    ''' The registry subkey path ends with a backslash, so a value or subkey name can be appended
    ''' directly to it.
    ''' </summary>
    Private DP_IPTC_LAYOUT_REGISTRY_PATH As String = "Software\Example Studio\DigitalPro\IPTCLayout4131\"

End Class
#End Region

' Event handlers for the submission form. On load it fills the shared pWebOptions from saved
' dynamic settings, falling back to built-in defaults. The web gallery dialog edits those options
' and writes each one back under the same keys. The handlers also pick and preview a watermark
' font, store a chosen Photoshop action, and switch dependent check boxes and controls on when an
' option needs them. Closing is cancelled so the form only hides, and its fields keep their values
' until it is shown again.
Imports System.Security
Imports System.Security.Permissions
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Imports Microsoft.Office.Interop
Imports System.Management

Imports Atalasoft.Annotate
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ImageProcessing.Color
Imports Atalasoft.dotImage.Lib

Imports DevExpress
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.Utils.Animation
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils.Drawing
Imports DevExpress.Utils.Paint
Imports DevExpress.Utils.Menu
Imports DevExpress.Xpo
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraLayout
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraVerticalGrid.Rows
Imports DevExpress.XtraVerticalGrid.Events
Imports DevExpress.XtraBars
Imports DevExpress.Utils.Design
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils.Frames


Partial Friend Class frmSubmission
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Form Classes - Page"
#End Region

    Private Sub btnWebAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWebAdvanced.Click
        Dim ofrmWebGallery As New frmWebGallery
        Dim dg As DialogResult = DialogResult.None
        ' The dialog is seeded with the current options, and its edited copy is read back only
        ' when the user confirms with OK.
        With ofrmWebGallery
            .tWebOptions = Me.pWebOptions
            dg = .ShowDialog(Me)
            If dg = DialogResult.OK Then
                ' Each field is set in memory and then saved under the same "Web-Gallery" key that
                ' frmSubmission_Load reads. If a key name changes here but not there, the setting
                ' is written but never restored.
                With .tWebOptions
                    'update web options
                    pWebOptions.sLTName = .sLTName
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-Term", .sLTName)
                    pWebOptions.sTableNext = .sTableNext
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-Table-Next", .sTableNext)
                    pWebOptions.sTablePrev = .sTablePrev
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-Table-Previous", .sTablePrev)
                    pWebOptions.sImageNext = .sImageNext
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-Image-Next", .sImageNext)
                    pWebOptions.sImagePrev = .sImagePrev
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-Image-Previous", .sImagePrev)
                    pWebOptions.sTableOptions = .sTableOptions
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-PageTable-Options", .sTableOptions)
                    pWebOptions.sImageOptions = .sImageOptions
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-ImageTable-Options", .sImageOptions)
                    pWebOptions.sStartPage = .sStartPage
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-Start-Page", .sStartPage)
                End With
            End If
        End With
        ' The dialog is disposed whether or not the user confirmed, so nothing is read from it
        ' after this line.
        ofrmWebGallery.Dispose()
    End Sub

    Private Sub frmSubmission_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'setup web options with defaults or saved
        With pWebOptions
            .sLTName = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-Term", "Gallery")
            .sTableNext = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-Table-Next", "Next")
            .sTablePrev = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-Table-Previous", "Previous")
            .sImageNext = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-Image-Next", "Next")
            .sImagePrev = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-Image-Previous", "Previous")
            .sTableOptions = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-PageTable-Options", "BORDER=5")
            .sImageOptions = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-ImageTable-Options", "WIDTH=100%")
            .sStartPage = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-Start-Page", "index.htm")
        End With

    End Sub

    Private Sub frmSubmission_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The close is cancelled every time, so the form instance and its settings survive.
        ' OnClosing below runs cConvertLocations.SaveDefaults before this event is raised.
        e.Cancel = True
        FormState.SaveWindowPosition(Me)
        Me.Hide()
    End Sub

    Private Sub btnWatermarkFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWatermarkFont.Click
        Dim dlgFont As New FontDialog
        Try
            ' The dialog opens with the current watermark color and, if one is set, the current
            ' font. Cancelling leaves both fields unchanged.
            With dlgFont
                .ShowColor = True
                .Color = p_WatermarkFontColor
                .FontMustExist = True
                If Not (p_WatermarkFont Is Nothing) Then
                    .Font = p_WatermarkFont
                End If
                If (.ShowDialog() = DialogResult.OK) Then
                    p_WatermarkFont = .Font
                    p_WatermarkFontColor = .Color
                    ' The label preview is refreshed only after a confirmed choice, so it always
                    ' matches the stored font and color.
                    displayFont(lblWatermarkFont, p_WatermarkFont, p_WatermarkFontColor)
                End If
            End With
        Catch ex As Exception
            ' Any failure while choosing the font is reported through dpEx instead of being thrown
            ' to the caller.
            dpEx(ex, "Failed to choose font", True)
        End Try
    End Sub

    Private Sub displayFont(ByVal lblControl As Label, ByVal oFont As System.Drawing.Font, ByVal oColor As System.Drawing.Color)
        'here we test a new font.  The label control is passed with the font and color to show
        Dim lblText As String
        Dim objFont As Font

        ' With no font chosen yet, the label keeps whatever text and font it already has.
        If oFont Is Nothing Then
            Exit Sub
        End If

        ' The text describes the real size and style. For example, a 24 point bold Arial font
        ' gives "Arial 24 Bold".
        lblText = oFont.Name & " " & oFont.Size.ToString
        If oFont.Bold Then lblText &= " Bold"
        If oFont.Italic Then lblText &= " Italic"
        If oFont.Underline Then lblText &= " Underline"

        ' The preview always draws at 12 points with the chosen family and style, so large or
        ' small fonts still fit the label. The 24 point Arial example is shown as 12 point bold
        ' Arial.
        objFont = New Font(oFont.FontFamily, 12, oFont.Style, System.Drawing.GraphicsUnit.Point)
        '====================================================================================
        lblControl.Font = objFont
        lblControl.ForeColor = oColor
        lblControl.Text = lblText
        '====================================================================================
    End Sub

    Private Sub chkAutoLevel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoLevel.CheckedChanged
        'auto level requires format conversion
        If chkAutoLevel.CheckState = CheckState.Checked Then
            chkConvert.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub lstFileFormats_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFileFormats.Click
        ' Clicking the format list turns on both conversion options, so a chosen format takes
        ' effect without extra steps.
        chkConvert.Checked = True
        chkConvertFormat.Checked = True
    End Sub

    Private Sub btnGetPhotoshopAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetPhotoshopAction.Click
        Try
            Dim ofrmPhotoshopActions As New frmPhotoshopActions
            If ofrmPhotoshopActions.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The label shows "set, action". The two fields below hold the values that are
                ' used when the action is run.
                lblPhotoshopAction.Text = ofrmPhotoshopActions.SelectedActionSet & ", " & ofrmPhotoshopActions.SelectedAction
                psRunActionSet = ofrmPhotoshopActions.SelectedActionSet
                psRunAction = ofrmPhotoshopActions.SelectedAction
            End If
            ofrmPhotoshopActions.Dispose()
        Catch ex As Exception
            dpEx(ex, "Failed to get Photoshop Action List", True)
        End Try

    End Sub

    Private Sub cmbRawOptions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRawOptions.SelectedIndexChanged
    End Sub

    Private Sub chkUsePhotoshop_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUsePhotoshop.CheckStateChanged
        ' Unchecking only disables the Photoshop controls and keeps their values, so checking
        ' again restores the earlier choices.
        Dim oEnable As Boolean = chkUsePhotoshop.Checked
        chkRunPhotoshopAction.Enabled = oEnable
        cmbRawOptions.Enabled = oEnable
        btnGetPhotoshopAction.Enabled = oEnable
    End Sub

    Private Sub chkZIPFile_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkZIPFile.CheckStateChanged
        ' The zip-related options and the password box are usable only while zipping is checked,
        ' and their values are kept while they are disabled.
        Dim oEnable As Boolean = chkZIPFile.Checked
        chkRemoveWhenZipped.Enabled = oEnable
        chkZIPEmail.Enabled = oEnable
        txtPassword.Enabled = oEnable
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Convert location defaults are saved before the base call raises Closing. Because that
        ' handler cancels the close, this runs on every close request.
        cConvertLocations.SaveDefaults()
        MyBase.OnClosing(e)
    End Sub

End Class

' Lets the user choose a proof sheet template, which images to print, a printer color profile and
' header, name and description options, then builds the sheet with clContactSheet into the
' DevExpress PrintingSystem and either previews it or opens the print dialog. On load, templates
' are read from .ini files into PrintTemplateArray and their descriptions are listed, with
' TemplateIndexMap recording which array slot each list row came from. InitPrint is called before
' the dialog is shown so that the scope radio buttons fill pPrintCollection. PrintImages then
' reads that collection, the selected template and the checkbox states. Window position is
' restored on load and saved on closing.
Option Strict Off
Option Explicit On


Imports System.IO
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting

Friend Class frmPrintDialog
	Inherits DevExpress.XtraEditors.XtraForm
    ' Dialog for printing a proof sheet.
    Friend WithEvents ps As New PrintingSystem()

    ''' <summary>
    ''' The images to print, rebuilt whenever a scope radio button becomes checked and cloned again
    ''' in PrintImages when the print-all scope is chosen.
    ''' </summary>
    Private pPrintCollection As New DP.dpImages
    Private bPTest As Boolean
    Private bAutoMargin As Boolean
    Private pPrintTemplate As clContactSheet.PrintTemplate
    Private PrintTemplateArray() As clContactSheet.PrintTemplate
    ''' <summary>
    ''' For each lstTemplates row, holds the PrintTemplateArray index it came from, because slots
    ''' whose Description is Nothing are not listed. For example, if slot 0 has no description and
    ''' slots 1 and 2 do, the map is {1, 2}, so row 0 reads slot 1.
    ''' </summary>
    Private TemplateIndexMap As New System.Collections.Generic.List(Of Integer)
    Private Const DP_PRINT_OPTIONS_IMAGE_NAME As Short = 0
    Private Const DP_PRINT_OPTIONS_IMAGE_DESCRIPTION As Short = 1
    Private Const DP_PRINT_OPTIONS_HEADER As Short = 2
    ' Default printer name stored as string.
    Private sDefaultPrinter As String
	
	Private Sub btnHelp_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnHelp.Click
		dpUtil.dpHelp.ShowTopic(Me, "PrintingwithDigitalPro")
	End Sub
	
	Private Sub btnProperties_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnProperties.Click
	End Sub
	
	Private Sub CancelButton_Renamed_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CancelButton_Renamed.Click
		Me.Hide()
	End Sub
	
	Private Sub ctlPrintDialog_DlgHelp(ByVal DlgFrom As Integer, ByVal CtlID As Integer)
	End Sub
	
	Private Sub frmPrintDialog_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Dim Ind As Integer
        Dim sDefaultPrinter As String
        Try

            FormState.LoadWindowPosition(Me, True)

            ' Must run before the loop below, which takes its bounds from PrintTemplateArray.
            initPrintTemplates()

            ' The array always has at least one slot; when no template files exist, that single
            ' slot has no Description and is skipped, leaving the list empty.
            For Ind = LBound(PrintTemplateArray) To UBound(PrintTemplateArray)
                If Not (PrintTemplateArray(Ind).Description Is Nothing) Then
                    lstTemplates.Items.Add(PrintTemplateArray(Ind).Description)
                    TemplateIndexMap.Add(Ind)
                End If
            Next Ind
            sDefaultPrinter = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "last_printer", "")
            ' Fills lstProfiles; PrintImages later joins the selected entry's text to the color
            ' directory to get a profile path.
            ICC.iccLoadPrinterProfiles(lstProfiles)
        Catch ex As Exception
            ' Any failure while loading is reported and the dialog is hidden instead of shown
            ' half-filled.
            DP.dpEx(ex, "Print form load", True)
            Me.Hide()
        End Try
    End Sub

    Private Sub lstPrinters_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lstPrinters.SelectedIndexChanged

    End Sub
	
	Private Sub lstPrintImages_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lstPrintImages.SelectedIndexChanged
		Dim Ind As Integer
		
        ' Clears the selection from every row, so the list only displays the images and cannot be
        ' used to pick them.
        For Ind = 0 To lstPrintImages.Items.Count - 1
            lstPrintImages.SetSelected(Ind, False)
        Next Ind
		
	End Sub
	
	Private Sub lstTemplates_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lstTemplates.SelectedIndexChanged

        Dim printTemplate As clContactSheet.PrintTemplate
        ' With nothing selected, falls back to the first row before the mapped lookup below.
        If lstTemplates.SelectedIndex = -1 Then
            lstTemplates.SelectedIndex = 0
        End If
        ' The list index is mapped to the array index through TemplateIndexMap.
        printTemplate = PrintTemplateArray(TemplateIndexMap(lstTemplates.SelectedIndex))
        ' The template's PrintPageTitle becomes the default state of the header checkbox, which
        ' the user can still change before printing.
        If printTemplate.PrintPageTitle Then
            chkPrintHeaderFooter.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkPrintHeaderFooter.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

    End Sub
	
	Private Sub OKButton_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OKButton.Click
        ' OK shows a preview; btnPrint goes straight to the print dialog.
        PrintImages(True)

    End Sub
    Private Sub PrintImages(ByVal bPreview As Boolean)
        Dim bPrintAll As Boolean 'True If user selects "Print All"
        Dim dpContact As clContactSheet
        Dim pInfo As dpImaging.DisplayInfo
        Dim sProfile As String
        Dim printTemplate As clContactSheet.PrintTemplate
        bPrintAll = True

        ' Both branches need at least one template row; with none, an error is shown, the cursor
        ' is reset and nothing is printed.
        If lstTemplates.SelectedIndex = -1 Then
            If lstTemplates.Items.Count > 0 Then
                lstTemplates.SelectedIndex = 0
                printTemplate = PrintTemplateArray(TemplateIndexMap(lstTemplates.SelectedIndex))
            Else
                DP.dpError("Unable to find any print templates!")
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If
        Else
            If lstTemplates.Items.Count > 0 Then
                printTemplate = PrintTemplateArray(TemplateIndexMap(lstTemplates.SelectedIndex))
            Else
                DP.dpError("Unable to find any print templates!")
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If
        End If
        ' Any state other than Unchecked, including Indeterminate, switches a flag on. An
        ' unchecked box switches the flag off.
        printTemplate.bHeader = Not (chkPrintHeaderFooter.CheckState = System.Windows.Forms.CheckState.Unchecked)
        printTemplate.bImageNames = Not (chkPrintImageNames.CheckState = System.Windows.Forms.CheckState.Unchecked)
        printTemplate.bImageDescription = Not (chkPrintImageDescription.CheckState = System.Windows.Forms.CheckState.Unchecked)

        pInfo.outputType = "Printer"

        ' No profile selected gives an empty path.
        If lstProfiles.SelectedIndex >= 0 Then
            sProfile = IO.Path.Combine(ICC.iccGetColorDirectory(), DP.GetItemString(lstProfiles, lstProfiles.SelectedIndex))
        Else
            sProfile = ""
        End If

        ' A missing file, or no selection, leaves outputProfile empty.
        If IO.File.Exists(sProfile) Then
            pInfo.outputProfile = sProfile
            DP.dpLog("Set Output profile to: ", sProfile, True)
        Else
            pInfo.outputProfile = ""
        End If

        ' Generate a copy of the image collection to be printed,
        ' depending on the user's selection!
        If optPrintScope(1).Checked Then
            If bPrintAll = True Then
                pPrintCollection = resCode.fMain.pubImages.ImgCollection.Clone()
            End If
        End If

        ' PrintContactSheet fills ps with pages, so it must finish before the preview or print
        ' dialog below reads ps.
        dpContact = New clContactSheet(ps, pPrintCollection, ctlProgress)
        dpContact.PrintContactSheet(printTemplate, cPreview, pInfo)

        ' Reset progress meter to zero after printing is finished!
        ctlProgress.EditValue = 0
        Try
            If bPreview Then
                ' The preview is modal and owned by this form; failures here or in the print
                ' dialog are logged instead of propagated.
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).ShowDialog(Me)
            Else
                ps.PrintDlg()
            End If

        Catch ex As Exception
            DP.dpEx(ex, "failed to print proof sheet", False)
        End Try

    End Sub

	''' <summary>
	''' Shared by every scope radio button; unchecking also raises this event, so only the button
	''' becoming checked does any work.
	''' </summary>
	Private Sub optPrintScope_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles optPrintScope.CheckedChanged

        ' Reflects on the image source: Clear empties the existing collection, and the print-all
        ' branch then replaces it with a clone.
        Dim cbo As System.Windows.Forms.RadioButton = eventSender
        If cbo.Checked Then
            Select Case optPrintScope.GetIndex(cbo)
                Case 0 ' Print only selected images
                    Me.pPrintCollection.Clear()
                    ' Get only those images currently selected in pubImages
                    resCode.fMain.pubImages.GetSelected(Me.pPrintCollection, False)
                Case 1 ' Print all images.
                    Me.pPrintCollection.Clear()
                    ' Before actually printing, copy entire collection into pPrintCollection
                    Me.pPrintCollection = resCode.fMain.pubImages.ImgCollection.Clone()
            End Select

            Dim pImage As clImage
            lstPrintImages.Items.Clear()

            For Each pImage In pPrintCollection
                lstPrintImages.Items.Add(pImage.sTitle)
            Next

            ' show number of selected images.
            frmPrintImages.Text = String.Format("Print {0} images:", Str(pPrintCollection.Count))

        End If
    End Sub

    ' Called each time the dialog is shown: lists the images currently selected.
    Friend Sub InitPrint()
        ' Setting Checked to True on a button that is already checked raises no CheckedChanged
        ' event, so the handler is called directly to refresh the list; otherwise the assignment
        ' raises it.
        If _optPrintScope_0.Checked Then
            optPrintScope_CheckedChanged(_optPrintScope_0, EventArgs.Empty)
        Else
            _optPrintScope_0.Checked = True
        End If
    End Sub

    ' Reads the proof sheet templates: one file templates\print\<name>.ini in the working folder a
    ' template, its keys in section [Template].
    Private Sub initPrintTemplates()
        ' A missing folder leaves sFiles empty.
        Dim sFiles() As String = {}
        Dim sFolder As String = Path.Combine(Path.Combine(DP.dpAppSettings.sWorkingDir, "templates"), "print")
        If Directory.Exists(sFolder) Then sFiles = Directory.GetFiles(sFolder, "*.ini")
        ' Three files give slots 0 to 2; zero files still give one empty slot, because the upper
        ' bound is kept at 0 or more.
        ReDim PrintTemplateArray(Math.Max(sFiles.Length - 1, 0))
        For Ind As Integer = 0 To sFiles.Length - 1
            Dim f As String = sFiles(Ind)
            With PrintTemplateArray(Ind)
                .Name_Renamed = Path.GetFileNameWithoutExtension(f)
                ' The description falls back to the file name, so every template file read here is
                ' listed on load.
                .Description = iniCode.iniKeyGet(f, "Template", "Description", .Name_Renamed)
                ' Val reads the leading number in the text, so "6 wide" gives 6 and text that does
                ' not start with a number gives 0.
                .ImagesAcross = Val(iniCode.iniKeyGet(f, "Template", "ImagesAcross", "4"))
                .ImagesDown = Val(iniCode.iniKeyGet(f, "Template", "ImagesDown", "5"))
                .SpaceVertical = Val(iniCode.iniKeyGet(f, "Template", "SpaceVertical", "0.2"))
                .SpaceHorizontal = Val(iniCode.iniKeyGet(f, "Template", "SpaceHorizontal", "0.2"))
                ' True only when the value is exactly "True"; the default Binary comparison makes
                ' "true" or "1" read as False.
                .PortraitMode = iniCode.iniKeyGet(f, "Template", "PortraitMode", "True") = "True"
                .SideMargin = Val(iniCode.iniKeyGet(f, "Template", "SideMargin", "0.5"))
                .TopMargin = Val(iniCode.iniKeyGet(f, "Template", "TopMargin", "0.5"))
                .BottomMargin = Val(iniCode.iniKeyGet(f, "Template", "BottomMargin", "0.5"))
                .PrintPageTitle = iniCode.iniKeyGet(f, "Template", "PrintPageTitle", "True") = "True"
                .PageTitle = iniCode.iniKeyGet(f, "Template", "PageTitle", "")
                .PageFooter = iniCode.iniKeyGet(f, "Template", "PageFooter", "")
                .FontName = iniCode.iniKeyGet(f, "Template", "FontName", "Arial")
                .FontSize = Val(iniCode.iniKeyGet(f, "Template", "FontSize", "8"))
                .TitleFontSize = Val(iniCode.iniKeyGet(f, "Template", "TitleFontSize", "14"))
                .bHeader = iniCode.iniKeyGet(f, "Template", "bHeader", "True") = "True"
                .bImageNames = iniCode.iniKeyGet(f, "Template", "bImageNames", "True") = "True"
                .bImageDescription = iniCode.iniKeyGet(f, "Template", "bImageDescription", "False") = "True"
            End With
        Next
    End Sub

    ' Shows the names of the images to be printed.
    Private Sub btnImageList_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Joins the listed titles with line breaks and uses the image-count caption as the message
        ' box title.
        Dim sNames As String = ""
        For Each sName As Object In lstPrintImages.Items
            sNames &= sName.ToString & vbCrLf
        Next
        DevExpress.XtraEditors.XtraMessageBox.Show(sNames, frmPrintImages.Text)
    End Sub

    ' Here to the end of the class is some code for working with the printing
    ' components.
    Private Function printUseLEAD() As Boolean
        ' True if printer can handle LEAD images,
        ' false if we must use Atalasoft.
        printUseLEAD = True
    End Function

    ' This sub is called once for each page of the report
    Private Sub printPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim myFont As Font = Nothing
        Dim bodyFont As Font = Nothing

        Dim myBrush As SolidBrush = New SolidBrush(System.Drawing.Color.Black)
        Dim myPen As Pen = New Pen(System.Drawing.Color.Black)
        Dim g As Graphics = e.Graphics
        g.PageUnit = GraphicsUnit.Pixel
        Dim pSet As System.Drawing.Printing.PageSettings = e.PageSettings
        DevExpress.XtraEditors.XtraMessageBox.Show("x is: " + pSet.PrinterResolution.X.ToString + " y is: " + pSet.PrinterResolution.Y.ToString)
        Dim PPI, PPMM As Integer

        Try
            PPI = e.PageSettings.PrinterResolution.X
            ' Integer division truncates, so 600 gives 6 and 150 gives 1.
            PPMM = PPI \ 100
            ' Template sizes are doubled, so a title size of 14 gives 28 points; zero or less
            ' falls back to 28, the same as the doubled ini default.
            If pPrintTemplate.TitleFontSize > 0 Then
                ' The print template can set the font size for title and main.
                myFont = New Font(pPrintTemplate.FontName, pPrintTemplate.TitleFontSize * 2, FontStyle.Bold, GraphicsUnit.Point)
            Else
                myFont = New Font(pPrintTemplate.FontName, 28, FontStyle.Bold, GraphicsUnit.Point)
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Error setting title font.", True)
        End Try
        Try
            ' The body size is also doubled: the ini default 8 gives 16, which is also the
            ' fallback.
            If pPrintTemplate.FontSize > 0 Then
                ' The print template can set the font size for title and main.
                bodyFont = New Font(pPrintTemplate.FontName, pPrintTemplate.FontSize * 2, FontStyle.Regular, GraphicsUnit.Point)
            Else
                bodyFont = New Font(pPrintTemplate.FontName, 16, FontStyle.Regular, GraphicsUnit.Point)
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Error setting main printing font.", True)
        End Try


        ' Only the Checked state draws the title here, whereas PrintImages treats Indeterminate as
        ' on.
        If chkPrintHeaderFooter.CheckState = System.Windows.Forms.CheckState.Checked Then
            If pPrintTemplate.PageTitle <> "" Then
                ' Get a RectangleF structure that defines the print title space.
                Dim rectF1 As New RectangleF(CSng(0), CSng(0), CSng(pSet.Bounds.Width), CSng(pSet.Bounds.Height))
                ' Create a StringFormat object for centered text.
                Dim centeredFormat As New StringFormat()
                centeredFormat.Alignment = StringAlignment.Center
                ' Draw the string centered in the top of the page.
                g.DrawString(pPrintTemplate.PageTitle, myFont, myBrush, rectF1, centeredFormat)
                ' Outlines the full page bounds around the title.
                g.DrawRectangle(myPen, 0, 0, pSet.Bounds.Width, pSet.Bounds.Height)
            End If

        End If


        g.DrawString("Foo", myFont, myBrush, 0, 0)

        ' Ends printing after this one page.
        e.HasMorePages = False
    End Sub


    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        PrintImages(False)
    End Sub

    Private Sub frmPrintDialog_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Pairs with LoadWindowPosition in the Load handler, so the dialog reopens where it was
        ' closed.
        FormState.SaveWindowPosition(Me)
    End Sub
End Class

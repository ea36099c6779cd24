' Handles main-form ribbon commands: listing recently active folders, opening the current images
' in a sorter dialog, opening help pages, switching skins, toggling the event-log dock panel, and
' running the validation commands on dpFolder.ValidatedData. It also defines a comparer that
' orders clImage objects by capture date. Most handlers only forward one call. The recent-activity
' and sorter handlers build their data here, catch any exception and pass it to dpEx with a
' message.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Collections
Imports Atalasoft

Imports System.IO

Imports DigitalPro.DP
Imports DigitalPro.ImageCode

Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking
Imports DevExpress.Xpo
Imports DigitalPro.imageDB

Imports DigitalPro.frmImageSorter
Imports DigitalPro.CustomEventArgs


Partial Friend Class frmMain

    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Orders clImage objects by Meta.CaptureDate, earliest first when used for sorting. Images
    ''' whose Meta is Nothing sort after every image that has Meta.
    ''' </summary>
    Public Class compareDateCaptured
        Implements System.Collections.IComparer

        ''' <summary>
        ''' Returns -1, 0 or 1 in the IComparer contract. Objects that are Equal return 0 before
        ''' Meta is read, and two images that both lack Meta also compare as equal.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
            Implements System.Collections.IComparer.Compare
            Dim lClass1 As clImage
            Dim lClass2 As clImage

            ' Both arguments must be clImage. Anything else, including Nothing (for which TypeOf
            ' is False), raises ArgumentException instead of returning an order.
            If Not (TypeOf (x) Is clImage And TypeOf (y) Is clImage) Then
                Throw New ArgumentException("The objects to compare must be of type 'Image'")
            End If

            lClass1 = CType(x, clImage)
            lClass2 = CType(y, clImage)

            If lClass1.Equals(lClass2) Then
                Return 0
            End If

            ' Example: if x has no Meta and y has Meta, the result is 1, so x goes after y. The
            ' opposite case returns -1 on the next line.
            If lClass1.Meta Is Nothing Then Return If(lClass2.Meta Is Nothing, 0, 1)
            If lClass2.Meta Is Nothing Then Return -1

            ' Identical capture dates return 0, so the relative order of those images is left to
            ' the sorting routine.
            If DateTime.Compare(lClass1.Meta.CaptureDate, lClass2.Meta.CaptureDate) > 0 Then
                Return 1
            End If
            If DateTime.Compare(lClass1.Meta.CaptureDate, lClass2.Meta.CaptureDate) = 0 Then
                Return 0
            End If

            Return -1

        End Function
    End Class

    ''' <summary>
    ''' Shared by the week, month and quarter buttons. The button's Tag string selects the query and
    ''' the period text shown in the header.
    ''' </summary>
    Private Sub btnRecentLastWeek_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRecentLastWeek.ItemClick, btnRecentLastMonth.ItemClick, btnRecentLastQuarter.ItemClick
        Dim lButton As BarLargeButtonItem = CType(e.Item, BarLargeButtonItem)
        Dim lForm As frmRecentActivity
        Dim ldirs As ArrayList
        Dim lMsg As String
        Dim lFilter As DevExpress.Xpo.XPCollection
        Dim lImageIdx As imageDB.ImageMetaData, lDir As String

        Try

            lMsg = ""
            lFilter = Nothing
            ' A Tag outside the three cases leaves lFilter as Nothing, and the next check then
            ' reports that no images were found.
            Select Case lButton.Tag
                Case "Week"
                    lMsg = "7 days."
                    lFilter = ImageFind.FindDateLastWeek(Nothing)
                Case "Month"
                    lMsg = "30 days."
                    lFilter = ImageFind.FindDateThisMonth(Nothing)
                Case "Quarter"
                    lMsg = "90 days."
                    lFilter = ImageFind.FindDateThisQuarter(Nothing)
            End Select

            If lFilter Is Nothing OrElse lFilter.Count = 0 Then
                MsgBox("No Images Found")
                Exit Sub
            End If

            ' Keeps each folder once. For example, images in C:\A, C:\A and C:\B give two entries,
            ' C:\A and C:\B, which are written one per line after sorting.
            ldirs = New ArrayList
            For Each lImageIdx In lFilter
                If Not ldirs.Contains(IO.Path.GetDirectoryName(lImageIdx.FullPath)) Then
                    ldirs.Add(IO.Path.GetDirectoryName(lImageIdx.FullPath))
                End If
            Next
            ldirs.Sort()
            lForm = New frmRecentActivity
            lForm.lblHeader.Text = "Images captured or newly cataloged in these folders in the last " + lMsg

            lDir = ""
            For Each lDir In ldirs
                lForm.txtRecentFolders.Text += lDir & vbCrLf
            Next

            ' Show opens the window modelessly, so the handler returns while the window stays
            ' open.
            lForm.Show()

        Catch ex As Exception
            dpEx(ex, "Error showing recent activity", False)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the main form's current image collection into a SortedList keyed by dpKey of a
    ''' running index that starts at 0. It then opens the sorter modally in image mode.
    ''' </summary>
    Private Sub btnImageRearrange_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageRearrange.ItemClick
        Dim i As clImage

        Try
            Dim lForm As New frmImageSorter
            Dim lData As New SortedList
            Dim lIdx As Integer = 0

            For Each i In resCode.fMain.pubImages.ImgCollection
                ' SortedList.Add throws when a key repeats. That exception ends in the catch block
                ' and its error message.
                lData.Add(dpKey(lIdx), i)
                lIdx += 1
            Next

            With lForm
                .Init(lData, SorterStyle.SORTER_USES_IMAGES)
                .ShowDialog()
            End With
        Catch ex As Exception
            dpEx(ex, "Failed to display current images on Light Table Browser", True)
        End Try
    End Sub

    Private Sub btnOnlineHelpImageManagement_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnOnlineHelpImageManagement.ItemClick
        webBrowseURL("http://www.photohelp.example/app/howto")
    End Sub

    Private Sub btnImageFilingVideo_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageFilingVideo.ItemClick
        webBrowseURL("http://photohelp.example/app/videos/filing.htm")
    End Sub

    Private Sub btnImageKeywordingVideo_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageKeywordingVideo.ItemClick
        webBrowseURL("http://photohelp.example/app/videos/keywording.htm")
    End Sub

    Private Sub btnImageSubmissionVideo_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageSubmissionVideo.ItemClick
        webBrowseURL("http://photohelp.example/app/videos/stock_submission.htm")
    End Sub

    Private Sub btnSkinDarkroom_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinDarkroom.ItemClick
        SetSkin("Darkroom")
    End Sub

    ''' <summary>
    ''' The validation handlers below all forward to dpFolder.ValidatedData. The three
    ''' validatefilecabinet handlers differ only in the two Boolean flags they pass.
    ''' </summary>
    Private Sub btnViewValidationReport_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnValidationViewLog.ItemClick
        dpFolder.ValidatedData.viewlog()
    End Sub

    Private Sub btnValidationClearLog_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnValidationClearLog.ItemClick
        dpFolder.ValidatedData.clearlog()
    End Sub

    Private Sub btnValidationRunReport_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnValidationRunReport.ItemClick
        dpFolder.ValidatedData.showreport()
    End Sub

    Private Sub btnValidationViewSuspectImages_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnValidationViewSuspectImages.ItemClick
        dpFolder.ValidatedData.displaysuspectimages()
    End Sub

    Private Sub btnValidationValidateFileCabinet_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnValidationValidateFileCabinet.ItemClick
        dpFolder.ValidatedData.validatefilecabinet(False, False)
    End Sub

    Private Sub BarLargeButtonItem3_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnFileCabinetDuplicate.ItemClick
        dpFolder.ValidatedData.validatefilecabinet(True, False)
    End Sub

    Private Sub btnValidateValidateNewFilesOnly_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnValidateValidateNewFilesOnly.ItemClick
        dpFolder.ValidatedData.validatefilecabinet(False, True)
    End Sub

    Private Sub btnWindowEventLog_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowEventLog.ItemClick
        ToggleVisibility(dockEventLog)
    End Sub

    ''' <summary>
    ''' Cancel calls dpFolder.Shutdown instead of a method on ValidatedData.
    ''' </summary>
    Private Sub btnValidationCancel_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnValidationCancel.ItemClick
        dpFolder.Shutdown()
    End Sub

    Private Sub btnSkinOffice2010Black_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinOffice2010Black.ItemClick
        SetSkin("Office 2010 Black")
    End Sub

    Private Sub btnSkinOffice2010Blue_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinOffice2010Blue.ItemClick
        SetSkin("Office 2010 Blue")
    End Sub

    Private Sub btnSkinOffice2010Silver_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinOffice2010Silver.ItemClick
        SetSkin("Office 2010 Silver")
    End Sub

    Private Sub treeKeywords_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles treeKeywords.Load

    End Sub


End Class

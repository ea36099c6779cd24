' Builds Word documents through COM interop: a stock file list drawn from a folder tree, and a
' delivery memo or submission that lists a customer and images. officePrintSFL starts Word and
' asks whether to show filing data, then passes the new document to officePrintTree, which calls
' itself for each subfolder and appends paragraphs. officeWordDoc and officeSubmission share
' officeNewDoc, which starts Word, opens a document and makes its window visible. The DP_COLUMN
' constants index both the settings keys and the per-image column array in officeWordDoc. Errors
' are logged through DP.dpEx and shown to the user instead of being rethrown.
Imports System.IO
Imports System.Text
Imports DevExpress.XtraEditors
Imports Word = Microsoft.Office.Interop.Word
Friend Module dpOffice
    ''' <summary>
    ''' Column positions from 0 to 5; bTicked is sized by DP_COLUMN_COPYRIGHT, so it holds six
    ''' flags, one per column.
    ''' </summary>
    Public Const DP_COLUMN_SEQUENCE_NUMBER As Short = 0
    Public Const DP_COLUMN_IMAGE_NAME As Short = 1
    Public Const DP_COLUMN_IMAGE_DESCRIPTION As Short = 2
    Public Const DP_COLUMN_IMAGE_CAPTION As Short = 3
    Public Const DP_COLUMN_CREDIT As Short = 4
    Public Const DP_COLUMN_COPYRIGHT As Short = 5

    '   builds the stock file list for a folder tree in a new Word document
    Public Sub officePrintSFL(ByVal sFolder As String)
        Dim oWord As Word.Application = Nothing
        Dim oDoc As Word.Document = Nothing
        ' sTemplate stays empty, so File.Exists below is false and the document is added without a
        ' template.
        Dim sTemplate As String = ""
        Dim result As DialogResult
        Dim bPrintFilingData As Boolean
        Try
            If oWord Is Nothing Then oWord = CreateObject("Word.Application")
            If File.Exists(sTemplate) Then
                ' The fourth argument of Documents.Add makes the new document visible.
                oDoc = oWord.Documents.Add(sTemplate, , , True)
            Else
                oDoc = oWord.Documents.Add(, , , True)
            End If
            oDoc.Activate()
            oDoc.ActiveWindow.Visible = True
            oDoc.ActiveWindow.View.Type = Word.WdViewType.wdNormalView
            ' The folder is checked only after Word has started, so a missing folder has to quit
            ' that Word instance before leaving.
            If Not Directory.Exists(sFolder) Then
                XtraMessageBox.Show("Folder: " & sFolder & " not found.")
                DirectCast(oWord, Word._Application).Quit(False)
                oWord = Nothing
                Exit Sub
            End If
            bPrintFilingData = False
            result = XtraMessageBox.Show("Do you want to include Filing Prefix and Number Information?", "Print Filing Data?", MessageBoxButtons.YesNo)
            If result = DialogResult.Yes Then bPrintFilingData = True
            ' Tab level 0 makes the call print the title; bPrintFiles False lists folders only,
            ' and iBoldLevels 2 bolds the root and its direct subfolders.
            officePrintTree(oDoc, sFolder, 0, False, True, 2, bPrintFilingData)
        Catch ex As Exception
            DP.dpEx(ex, "Creating SFL", True)
            If oWord IsNot Nothing Then
                Try
                    DirectCast(oWord, Word._Application).Quit(False)
                Catch
                End Try
                oWord = Nothing
            End If
            MsgBox("Error creating Stock File List. Make sure a current version of Microsoft Word is installed to display the generated list.", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    '   walks the folder tree and writes each folder (and optionally its files) to the document
    Public Function officePrintTree(ByVal docref As Word.Document, ByVal sFolder As String, ByVal iTabLevel As Integer, Optional ByVal bPrintFiles As Boolean = False, Optional ByVal bIndent As Boolean = False, Optional ByVal iBoldLevels As Integer = 2, Optional ByVal bPrintFilingData As Boolean = False) As Boolean
        Dim myFile As FileInfo
        Dim myFolder As New DirectoryInfo(sFolder)
        Dim subFolder As DirectoryInfo
        Dim iTab As Integer
        Dim para As Word.Paragraph
        Dim sFileLine As String = Nothing
        Dim sTabs As String = Nothing
        Dim titlePara As Word.Paragraph
        Dim sFolderName As String
        Dim sInfoPath As String
        Dim sSequenceDefault As String
        Dim sPrefixDefault As String
        Dim sbSequence As StringBuilder
        Dim sbPrefix As StringBuilder
        Dim bOK As Boolean
        Try
            ' Only the root call, at tab level 0, writes the centred 16-point title.
            If iTabLevel = 0 Then
                titlePara = docref.Paragraphs.Add()
                titlePara.Range.Bold = 1
                titlePara.Range.Font.Size = 16
                titlePara.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter
                titlePara.Range.InsertBefore(DP.SPLicense.UserName & " Stock File List")
            End If
            If bIndent Then
                ' The loop runs from 0 to iTabLevel inclusive, so the root gets one tab and a
                ' folder at level 2 gets three.
                For iTab = 0 To iTabLevel
                    sTabs &= vbTab
                Next
            Else
                sTabs = ""
            End If
            sFolderName = Path.GetFileName(sFolder)
            If bPrintFilingData Then
                sInfoPath = Path.Combine(sFolder, "dpinfo.txt")
                If File.Exists(sInfoPath) Then
                    sPrefixDefault = "XXX"
                    sSequenceDefault = "000"
                    ' "XXX" and "000" are the values returned when a key is absent. Prefix ABC
                    ' with sequence 012 gives "Name  (ABC, 012)". Prefix ABC with sequence 000
                    ' gives "Name  (ABC)". Prefix XXX adds nothing, even when a sequence is set.
                    sbPrefix = New StringBuilder(Trim(iniCode.iniKeyGet(sInfoPath, "Filing", "Prefix", sPrefixDefault)))
                    sbSequence = New StringBuilder(iniCode.iniKeyGet(sInfoPath, "Filing", "SequenceNumber", sSequenceDefault))
                    If sbPrefix.ToString() <> "XXX" Then
                        sFolderName = sFolderName & "  (" & sbPrefix.ToString()
                        If sbSequence.ToString() <> "000" Then sFolderName = sFolderName & ", " & sbSequence.ToString()
                        sFolderName = sFolderName & ")"
                    End If
                End If
            End If
            ' Levels below iBoldLevels start a new bold 12-point paragraph that has a line break
            ' before the name. Deeper levels are appended as plain text to the last paragraph.
            ' With the default of 2, grandchildren of the root are plain.
            If iTabLevel < iBoldLevels Then
                para = docref.Paragraphs.Add()
                para.Range.Font.Size = 12
                para.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphLeft
                para.Range.Bold = 1
                para.Range.InsertBefore(vbCrLf & sTabs & sFolderName)
            Else
                para = docref.Paragraphs.Last
                para.Range.InsertAfter(sTabs & sFolderName & vbCrLf)
                para.Range.Bold = 0
            End If
            If iTabLevel = 0 Then
                ' The root heading is followed by an extra line break before the subfolders are
                ' written.
                docref.Range().InsertAfter(vbCrLf)
            End If
            If bPrintFiles Then
                For Each myFile In myFolder.GetFiles()
                    ' File lines are indented one tab deeper than their folder.
                    sFileLine = sTabs & vbTab & myFile.Name & vbCrLf
                    docref.Range().InsertAfter(sFileLine)
                Next
            End If
            ' The walk is depth-first. Subfolders rejected by DirectoryValid are skipped. A False
            ' from any child stops its remaining siblings and passes False up to every caller.
            For Each subFolder In myFolder.GetDirectories()
                If dpUtil.Files.DirectoryValid(subFolder.FullName) Then
                    bOK = officePrintTree(docref, subFolder.FullName, iTabLevel + 1, bPrintFiles, bIndent, iBoldLevels, bPrintFilingData)
                    If Not bOK Then
                        officePrintTree = False
                        Exit Function
                    End If
                End If
            Next
            officePrintTree = True
        Catch ex As Exception
            DP.dpEx(ex, "Walking tree for sfl with folder: " & sFolder, True)
            ' An exception at any level returns False, which ends the walk in each caller above
            ' it.
            officePrintTree = False
        End Try
    End Function

    '   builds a delivery memo in a new Word document from the template: the customer, then one line per image
    Public Sub officeWordDoc(ByVal sTemplate As String, ByVal oCustomer As imageDB.Customer, ByVal oImages As DP.dpImages)
        Dim oDoc As Word.Document = officeNewDoc(sTemplate)
        If oDoc Is Nothing Then Exit Sub
        Try
            ' The customer block is written only when a customer is given, one address field per
            ' line, with city, state and code on a single line.
            If Not oCustomer Is Nothing Then
                With oCustomer
                    oDoc.Paragraphs.Add().Range.InsertBefore(.OrganizationName & vbCrLf & .ContactName & vbCrLf & .StreetAddress1 & vbCrLf & .StreetAddress2 & vbCrLf & .City & " " & .State & " " & .Code & vbCrLf & .Country)
                End With
            End If
            Dim iSeq As Integer = 0
            ' The columns ticked in frmDelivery, with the defaults its init reads them back with;
            ' Credit and Copyright have no box there and stay in.
            Dim sKeys() As String = {"SequenceNumber", "ImageName", "ImageDescription", "ImageCaption", "ImageCredit", "ImageCopyright"}
            Dim sDefaults() As String = {"0", "1", "1", "0", "1", "1"}
            Dim bTicked(DP_COLUMN_COPYRIGHT) As Boolean
            For i As Integer = DP_COLUMN_SEQUENCE_NUMBER To DP_COLUMN_COPYRIGHT
                ' Val turns the stored setting into a number, and any nonzero value counts as
                ' ticked. With the defaults, sequence and caption are off and the other four
                ' columns are on.
                bTicked(i) = Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "DeliveryMemo", sKeys(i), sDefaults(i))) <> 0
            Next
            For Each oImage As clImage In oImages
                ' Numbering starts at 1 and counts every image in the collection.
                iSeq += 1
                ' An image without Meta has only the sequence and title columns, so the loop below
                ' stops at index 1. With the default ticks its line is the title alone.
                Dim sCols() As String = {iSeq.ToString, oImage.sTitle}
                If Not oImage.Meta Is Nothing Then sCols = {iSeq.ToString, oImage.sTitle, oImage.Meta.IPTC.Headline, oImage.Meta.IPTC.Caption, oImage.Meta.IPTC.Credit, oImage.Meta.IPTC.Copyright}
                Dim sLine As New List(Of String)
                For i As Integer = DP_COLUMN_SEQUENCE_NUMBER To sCols.Length - 1
                    If bTicked(i) Then sLine.Add(sCols(i))
                Next
                ' Each row begins with a line break and is appended at the very end of the
                ' document, after the customer block.
                oDoc.Range().InsertAfter(vbCrLf & String.Join(vbTab, sLine))
            Next
        Catch ex As Exception
            DP.dpEx(ex, "Creating delivery memo", True)
        End Try
    End Sub

    '   opens a new Word document on the submission template for the customer
    Public Sub officeSubmission(ByVal sTemplate As String, ByVal oCustomer As imageDB.Customer)
        ' The template name is resolved against the working folder. The empty image collection
        ' means only the customer block is written.
        officeWordDoc(Path.Combine(DP.dpAppSettings.sWorkingDir, sTemplate), oCustomer, New DP.dpImages)
    End Sub

    ''' <summary>
    ''' Returns the visible new document and leaves Word running for the user. It uses the template
    ''' when that file exists and otherwise opens a blank document. On failure it reports the error
    ''' and returns Nothing, which makes officeWordDoc exit.
    ''' </summary>
    Private Function officeNewDoc(ByVal sTemplate As String) As Word.Document
        Try
            Dim oWord As Word.Application = CreateObject("Word.Application")
            Dim oDoc As Word.Document
            If File.Exists(sTemplate) Then
                oDoc = oWord.Documents.Add(sTemplate, , , True)
            Else
                oDoc = oWord.Documents.Add(, , , True)
            End If
            oDoc.Activate()
            oDoc.ActiveWindow.Visible = True
            Return oDoc
        Catch ex As Exception
            DP.dpEx(ex, "Creating Word document", True)
            MsgBox("Error creating the document. Make sure a current version of Microsoft Word is installed.", MsgBoxStyle.Exclamation)
            Return Nothing
        End Try
    End Function
End Module

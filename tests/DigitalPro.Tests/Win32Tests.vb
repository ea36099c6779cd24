Imports DigitalPro

' The jobs that rest on the Windows DLL calls of stubs/Win32: INI files (print and submission templates, dpinfo.txt).
' The recycle bin and external editors are tested through the main window's commands (MainWindowJobTests).
Public Class Win32Tests
    Private Shared Function WorkFile(ByVal sFolder As String, ByVal sName As String) As String
        Dim sDir As String = Path.Combine(DP.dpAppSettings.sWorkingDir, "templates", sFolder)
        Directory.CreateDirectory(sDir)
        Return Path.Combine(sDir, sName)
    End Function

    <Fact>
    Public Sub ProofSheetTemplatesAreListedFromTheirIniFiles()
        Dim f As String = WorkFile("print", "Win32Test.ini")
        iniCode.iniKeySet(f, "Template", "Description", "Contact sheet 3 x 2")
        Dim dlg As New frmPrintDialog
        Try
            dlg.Show()
            Assert.True(dlg.lstTemplates.Items.Contains("Contact sheet 3 x 2"))
            Assert.Equal("Use Printer's Color Management", dlg.lstProfiles.Items(0).ToString)
        Finally
            dlg.Close()
            File.Delete(f)
        End Try
    End Sub

    <Fact>
    Public Sub SubmissionTemplateIsSavedAndLoadedBack()
        Dim f As String = WorkFile("submissions", "Win32Test.sub")
        Dim s As New Submissions.DP_Submission_Settings
        s.bBatch = True
        s.lResize = 800
        s.sWebTemplate = "Classic-Table.htm"
        Try
            Assert.True(Submissions.SaveSubmission(s, f))
            Submissions.InitSubmissionTemplates()
            Dim t = Submissions.SubmissionTemplateArray.Single(Function(x) x.sName = "Win32Test")
            Assert.True(t.bBatch)
            Assert.Equal(800, t.lResize)
            Assert.Equal("Classic-Table.htm", t.sWebTemplate)
        Finally
            File.Delete(f)
        End Try
    End Sub

    <Fact>
    Public Sub FolderFilingSequenceIsKeptInDpinfo()
        Dim sDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)).FullName
        Dim sPrefix As New Text.StringBuilder, sNumber As New Text.StringBuilder
        DP.dpSetFilingInfo(sDir, "Trip_", "0042")
        DP.dpGetFilingInfo(sDir, sPrefix, "Img_", sNumber, "0001")
        Assert.Equal("Trip_|0042", sPrefix.ToString & "|" & sNumber.ToString)
        Directory.Delete(sDir, True)
    End Sub

End Class

''' <summary>
''' Catalogs folder 1 against folder 2, times the pass and logs it with both paths; the last log
''' field is "Validate Images" only when VerifyPhotos is set.
''' </summary>
Public NotInheritable Class dpFolder

    ''' <summary>
    ''' Takes a specified folder and builds a catalog,  Common to Digital Pro and other applicaitons
    ''' </summary>
    ''' <param name="strFolder1"></param>
    ''' <param name="strFolder2"></param>
    ''' <param name="VerifyPhotos"></param>
    ''' <remarks></remarks>
    Public Shared Sub ValidateFolder(ByVal strFolder1 As String, ByVal strFolder2 As String, ByVal VerifyPhotos As Boolean, Optional ByVal BuildDuplicate As Boolean = False, Optional ByVal AddNewOnly As Boolean = False)

        Dim sw As Stopwatch
        Dim strCatalogID As String

        sw = Stopwatch.StartNew

        ' Only the second folder goes through GetFullPath; the first is passed and logged as
        ' given.
        strCatalogID = imageDB.DPCatalogFolder.AddFolder(strFolder1, DP.LPath.GetFullPath(strFolder2), VerifyPhotos, BuildDuplicate, AddNewOnly)

        ' Stopped before the log write, so the logged milliseconds cover only AddFolder.
        sw.Stop()

        'Log all this to the DB
        Call DP.DPDB.LogMsgEx(GetType(dpFolder).Name, "ValidateFolder", dpSharedUtil.Constants.MSG_FOLDER_VALIDATION, DP.DPUser.CurrentID, sw.ElapsedMilliseconds, strFolder1, strFolder2, CStr(IIf(VerifyPhotos, "Validate Images", "")))

    End Sub

End Class

Imports DigitalPro

' The IPTC pick lists that ctlIPTCEditor saves (fileListWrite) and loads (fileListRead) under <working folder>/lists.
Public Class ListFileTests
    <Fact>
    Public Sub PickListIsWrittenAndReadBack()
        Dim box As New Windows.Forms.ComboBox
        box.Items.AddRange(New Object() {"Paris", "Rome", "...add to list"})
        fileCode.fileListWrite("TestCity.txt", box)
        Dim back As New Windows.Forms.ComboBox
        fileCode.fileListRead("TestCity.txt", back, False)
        Assert.Equal(New Object() {"Paris", "Rome"}, back.Items.Cast(Of Object).ToArray)
    End Sub

    ' An IPTC template saved again with fewer keywords loads back with just those keywords.
    <Fact>
    Public Sub TemplateSavedWithFewerKeywordsLoadsOnlyThose()
        Dim sFile As String = Path.Combine(Path.GetTempPath(), "DP " & Guid.NewGuid.ToString("N") & ".iptc")
        Dim editor As New ctlIPTCEditor
        editor.lstIPTCKeywords.Items.AddRange(New Object() {"Heron", "Egret", "Osprey"})
        editor.SaveToFile(sFile)
        editor.lstIPTCKeywords.Items.RemoveAt(2)
        editor.lstIPTCKeywords.Items.RemoveAt(1)
        editor.SaveToFile(sFile)
        Dim loaded As New ctlIPTCEditor
        GetType(ctlIPTCEditor).GetMethod("LoadFromFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(loaded, {sFile})
        Assert.Equal(New Object() {"Heron"}, loaded.lstIPTCKeywords.Items.Cast(Of Object).ToArray)
    End Sub
End Class

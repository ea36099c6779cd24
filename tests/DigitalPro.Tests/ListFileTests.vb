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
End Class

Imports DigitalPro
Imports System.Windows.Forms

' The licence and edition checks (dpcode.dll's stand-in refuses), and the image jobs that rest on them.
<Collection("Catalog")>
Public Class LicenceAndImageTests
    Public Sub New()
        CatalogTests.Open()
    End Sub

    ' Closes each message box that the code shows while a click runs, and keeps its caption.
    Private Shared Function ClickAnswering(ByVal button As Control) As List(Of String)
        Dim captions As New List(Of String)
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If f.GetType.Name = "MessageBoxForm" Then captions.Add(f.Text) : f.Close()
                               Next
                           End Sub
        t.Start()
        CType(button, Button).PerformClick()
        t.Stop()
        Return captions
    End Function

    ' A made-up serial, and one left empty, are refused: the dialog says so and stays open, and no licensee is kept.
    <Fact>
    Public Sub MadeUpSerialIsRefused()
        For Each sSerial As String In {"ABCD-1234-EFGH-5678", ""}
            Dim dlg As New frmLicense
            dlg.Show()
            dlg.txtUserName.Text = "Test User"
            dlg.txtSN(0).Text = sSerial
            Assert.Contains("Invalid License", ClickAnswering(dlg.btnOkay))
            Assert.True(dlg.Visible)
            Assert.NotEqual("Test User", DP.SPLicense.UserName)
            dlg.Close()
        Next
    End Sub

    ' Without a licence the finder's Pro buttons stay hidden once the form is shown.
    <Fact>
    Public Sub FinderHidesProButtonsWithoutLicence()
        Dim finder As New frmFindImage
        finder.init()
        finder.Show()
        Application.DoEvents()
        Assert.True(finder.btnFind.Visible)
        Assert.False(finder.btnViewSQL.Visible)
        Assert.False(finder.btnSaveQuery.Visible)
        finder.Close()
    End Sub

End Class

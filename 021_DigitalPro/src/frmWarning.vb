Option Explicit On

''' <summary>
''' A warning kept by name in the catalog's Warnings table. bShow is the row's Show flag; Okay
''' with "Don't show this message again" ticked clears it, so later calls skip the dialog. A name
''' with no row is not shown.
''' </summary>
Friend Class frmWarning

    Private pWarning As imageDB.Warning
    Friend bShow As Boolean

    Public Sub New(ByVal sName As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Try
            pWarning = DP.DPDB.dbSession.GetObjectByKey(Of imageDB.Warning)(sName)
        Catch ex As Exception
            dpEx(ex, "Failed to read warning: " & sName, False)
        End Try
        If pWarning Is Nothing Then Exit Sub

        bShow = pWarning.Show
        Me.Text = pWarning.Title
        lblMessage.Text = pWarning.Message
    End Sub

    ''' <summary>
    ''' Adds the warnings the program asks for when the catalog lacks them; a stored row keeps its
    ''' Show flag.
    ''' </summary>
    Friend Shared Sub init()
        AddWarning("ShowOnlyTagged", "Show Priority Images", "Only images with a priority will be shown. Press the button again to show all images.")
        AddWarning("WriteIPTC", "Write Image Info", "The changed caption and keyword information will now be written into the image file. Cancel keeps the change in the catalog only.")
        AddWarning("SortByCatalog", "Sort by Priority", "Sorting by priority reads each image's priority from the catalog. This can take a while for many images.")
        AddWarning("ArrangementsNotSaved", "Arrangement Not Saved", "The new order is shown in the light table but is not saved. It is lost when the folder is displayed again.")
    End Sub

    Private Shared Sub AddWarning(ByVal sName As String, ByVal sTitle As String, ByVal sMessage As String)
        Dim w As imageDB.Warning = DP.DPDB.dbSession.GetObjectByKey(Of imageDB.Warning)(sName)
        If w Is Nothing Then
            w = New imageDB.Warning(DP.DPDB.dbSession)
            w.Name = sName
            w.Title = sTitle
            w.Message = sMessage
            w.Show = True
            w.Save()
        End If
    End Sub

    Private Sub btnOkay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOkay.Click
        If chkDontShow.Checked AndAlso Not pWarning Is Nothing Then
            Try
                pWarning.Show = False
                pWarning.Save()
                bShow = False
            Catch ex As Exception
                dpEx(ex, "Failed to save warning: " & pWarning.Name, False)
            End Try
        End If
    End Sub

End Class

Option Explicit On

''' <summary>
''' Edits the properties of any options object (Photoshop gallery, contact sheet and
''' presentation options, PS.PSActionSettings) in place; the caller reads the object back after
''' the dialog closes.
''' </summary>
Friend Class frmPropertyEditor

    Public Sub New(ByVal EditObject As Object)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        gridProperties.SelectedObject = EditObject
    End Sub

End Class

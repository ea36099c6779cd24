''' <summary>
''' Lets the user edit a set of web gallery options: on load it copies each field of the shared
''' tWebOptions structure into its text box, and the OK handler copies every text box back. A caller
''' must fill tWebOptions before the form loads and read it after OK is clicked.
''' </summary>
Friend Class frmWebGallery

    ''' <summary>
    ''' WebGalleryOptions is a structure, so a caller reading this field gets a copy of its values.
    ''' </summary>
    Friend tWebOptions As WebGalleryOptions

    Structure WebGalleryOptions
        Dim sLTName As String   'name of light table
        Dim sTableNext As String
        Dim sTablePrev As String
        Dim sImageNext As String
        Dim sImagePrev As String
        Dim sTableOptions As String
        Dim sImageOptions As String
        Dim sStartPage As String
    End Structure

    Private Sub frmWebGallery_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' what has been chosen so far
        txtLabelGallery.Text = tWebOptions.sLTName
        txtTableNext.Text = tWebOptions.sTableNext
        txtTablePrev.Text = tWebOptions.sTablePrev
        txtImageNext.Text = tWebOptions.sImageNext
        txtImagePrev.Text = tWebOptions.sImagePrev
        txtTableAttributes.Text = tWebOptions.sTableOptions
        txtImageAttributes.Text = tWebOptions.sImageOptions
        txtStartPage.Text = tWebOptions.sStartPage

    End Sub

    ''' <summary>
    ''' Every field is overwritten, so a cleared text box stores an empty string. Only this handler
    ''' writes to tWebOptions.
    ''' </summary>
    Private Sub btnOkay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOkay.Click
        'put stuff back together
        tWebOptions.sLTName = txtLabelGallery.Text
        tWebOptions.sTableNext = txtTableNext.Text
        tWebOptions.sTablePrev = txtTablePrev.Text
        tWebOptions.sImageNext = txtImageNext.Text
        tWebOptions.sImagePrev = txtImagePrev.Text
        tWebOptions.sTableOptions = txtTableAttributes.Text
        tWebOptions.sImageOptions = txtImageAttributes.Text
        tWebOptions.sStartPage = txtStartPage.Text

    End Sub

End Class

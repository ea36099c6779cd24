' A DevExpress ribbon gallery item with two extra fields, an image object and a drawn flag, for
' other code to read and set. Every constructor passes its arguments straight to the matching
' GalleryItem constructor and adds no logic, so the extra fields start empty and False however the
' item is built.
Imports DevExpress.XtraBars.Ribbon

Public Class dpGalleryItem
    Inherits GalleryItem

    Friend ourImage As clImage
    ''' <summary>
    ''' Starts False on every new item, because the field initializer runs for each constructor
    ''' overload.
    ''' </summary>
    Friend Drawn As Boolean = False

    ''' <summary>
    ''' Only the base part is built from source; ourImage and Drawn are not taken from it, so the
    ''' new item starts with no image and Drawn False.
    ''' </summary>
    Public Sub New(ByVal source As GalleryItem)
        MyBase.New(source)
    End Sub

    Public Sub New(ByVal image As Image, ByVal hoverImage As Image, ByVal caption As String, ByVal description As String, ByVal imageIndex As Integer, ByVal hoverImageIndex As Integer, ByVal tag As Object, ByVal hint As String, ByVal visible As Boolean, ByVal itemChecked As Boolean)
        MyBase.New(image, hoverImage, caption, description, imageIndex, hoverImageIndex, tag, hint, visible, itemChecked)
    End Sub

    Public Sub New(ByVal image As Image, ByVal hoverImage As Image, ByVal caption As String, ByVal description As String, ByVal imageIndex As Integer, ByVal hoverImageIndex As Integer, ByVal tag As Object, ByVal hint As String, ByVal itemChecked As Boolean)
        MyBase.New(image, hoverImage, caption, description, imageIndex, hoverImageIndex, tag, hint, itemChecked)
    End Sub

    Public Sub New(ByVal image As Image, ByVal hoverImage As Image, ByVal caption As String, ByVal description As String, ByVal imageIndex As Integer, ByVal hoverImageIndex As Integer, ByVal tag As Object, ByVal hint As String)
        MyBase.New(image, hoverImage, caption, description, imageIndex, hoverImageIndex, tag, hint)
    End Sub

    Public Sub New(ByVal image As Image, ByVal caption As String, ByVal description As String)
        MyBase.New(image, caption, description)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

End Class

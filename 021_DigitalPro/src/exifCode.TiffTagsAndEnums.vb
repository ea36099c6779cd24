' Wraps dotImage TIFF tags in a subclass that adds a readable tag name and a text view of the
' tag's data, and gathers them in a typed collection built from a TiffTagCollection. The
' collection constructor makes a new TiffTagExtended from each source tag's ID, Data and Type.
' Enumerations for IFD kinds, camera generation, flash mode, exposure program and byte order sit
' beside a structure of ICC profile strings.
Option Strict On
Option Explicit On
Imports System.Management
Imports System.Reflection
Imports System.Globalization
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.Metadata
Imports System.Collections.Generic

Partial Public Module exifCode

#Region " TIFF Tag Management "

    ' Base classes that dotImage stores to tiffs
    Public Class TiffTagExtended
        Inherits TiffTag

        Public Sub New(ByVal tag As TiffTag)
            ' The wrapper is a separate object built from the source tag's ID, data and type, so
            ' assigning Data through DataString does not reassign the source tag's Data property.
            MyBase.New(tag.ID, tag.Data, tag.Type)
        End Sub
        Public ReadOnly Property TagDescription() As String
            Get
                ' A known ID gives the TiffTagID member name; an unlisted ID falls back to its
                ' decimal number, formatted with the invariant culture so the text does not vary
                ' by locale.
                If [Enum].IsDefined(GetType(TiffTagID), ID) Then
                    Return ([Enum].ToObject(GetType(TiffTagID), ID)).ToString
                Else
                    Return ID.ToString(CultureInfo.InvariantCulture)
                End If
            End Get
        End Property

        Public Property DataString() As String
            Get
                Dim data As String = ""
                Dim dataArray As Array
                Dim itemCount As Integer
                Dim item As Integer
                If TypeOf Me.Data Is Array Then
                    dataArray = CType(Me.Data, Array)
                    ' Shows at most eight elements. A ten-element array of 1 to 10 gives "1, 2, 3,
                    ' 4, 5, 6, 7, 8...", with no separator before the ellipsis because the eighth
                    ' item is the last one joined.
                    itemCount = CInt(Math.Min(dataArray.Length, 8))
                    For item = 0 To itemCount - 1
                        data &= dataArray.GetValue(item).ToString
                        If item <> itemCount - 1 Then data &= ", "
                    Next
                    If dataArray.Length > 8 Then data &= "..."
                Else
                    data = Me.Data.ToString
                End If
                Return data
            End Get
            Set(ByVal value As String)
                ' Only scalar data can be edited. The new value is stored as a String whatever the
                ' tag's previous data type was.
                If TypeOf Data Is Array Then
                    Throw New NotImplementedException("This demo does not implement editing of array tag items.")
                Else
                    Data = value
                End If
            End Set
        End Property

    End Class

    ''' <summary>
    ''' A typed list over CollectionBase's InnerList whose indexer casts each stored item back to
    ''' TiffTagExtended.
    ''' </summary>
    Public Class TiffTagExtendedCollection
        Inherits CollectionBase

        ''' <summary>
        ''' Starts empty so tags can be added later through Add or Insert.
        ''' </summary>
        Sub New()
        End Sub
        Public Sub New(ByVal tags As TiffTagCollection)
            For Each tag As TiffTag In tags
                InnerList.Add(New TiffTagExtended(tag))
            Next
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As TiffTagExtended
            Get
                Return CType(InnerList(index), TiffTagExtended)
            End Get
        End Property

        Public Sub CopyTo(ByVal tags() As TiffTagExtended, ByVal index As Integer)
            Dim i As Integer
            For i = 0 To Me.Count - 1
                ' Writes Count items starting at the given index, so the destination array needs
                ' at least index plus Count slots.
                tags(i + index) = CType(InnerList(i), TiffTagExtended)
            Next i
        End Sub
        Public Sub Add(ByVal tag As TiffTagExtended)
            InnerList.Add(tag)
        End Sub

        Public Sub Remove(ByVal tag As TiffTagExtended)
            ' ArrayList.Remove deletes only the first matching item and does nothing if there is
            ' no match.
            InnerList.Remove(tag)
        End Sub


        Public Function IndexOf(ByVal tag As TiffTagExtended) As Integer
            Return InnerList.IndexOf(tag)
        End Function


        Public Sub Insert(ByVal index As Integer, ByVal source As TiffTagExtended)
            InnerList.Insert(index, source)
        End Sub


        Public Function Contains(ByVal source As TiffTagExtended) As Boolean
            Return (InnerList.Contains(source))
        End Function

    End Class

#End Region


#Region " Enumerations "

    ''' <summary>
    ''' The values are not contiguous: 10 to 13 are unused, and IFD_IPTC is 14.
    ''' </summary>
    Public Enum IFD_Type As Short
        IFD_IMAGE = 0
        IFD_THUMBNAIL = 1
        IFD_EXIF = 2
        IFD_UNKNOWN = 3
        IFD_GPS = 4
        IFD_MAKERNOTE = 5
        IFD_NIKON_CCD = 6
        IFD_NIKON_THUMB = 7
        IFD_NIKON_JPEG = 8
        IFD_NIKON_CAPTURE_JPEG = 9
        IFD_IPTC = 14
    End Enum

    Public Enum CameraType
        Nikon_Old = 0
        Nikon_New = 1
    End Enum

    Friend Enum FlashMode As Short
        Off = 0
        iTTL_BL = 1
        iTTL = 2
        AutoAperture = 3
        Manual = 6
        Repeating = 7
    End Enum

    Public Enum ExposureProgram As Short
        EP_Unknown = 0
        EP_Manual = 1
        EP_Normal = 2
        EP_Aperture = 3
        EP_Shutter = 4
        EP_Creative = 5
        EP_Action = 6
        EP_Portrait = 7
        EP_Landscape = 8
        EP_Undefined = 9
        ''' <summary>
        ''' The two Canon values sit well above the 0 to 9 range of the other members.
        ''' </summary>
        CanonBW = 100
        CanonAuto = 101
    End Enum

    ''' <summary>
    ''' Matches the two TIFF byte orders: Intel is little-endian and Motorola is big-endian.
    ''' </summary>
    Public Enum ByteOrder
        Intel = 0
        Motorola = 1
    End Enum


    Public Structure eICCStruct
        Public cD1Profile As String
        Public cD1X_Mode1_Profile As String
        Public cD1X_Mode2_Profile As String
        Public cD1H_Mode1_Profile As String
        Public cD1H_Mode2_Profile As String
        Public c1D_Profile As String
        Public cOtherProfile As String
        Public cWorkingProfile As String
        Public NEFLinear As String
    End Structure

#End Region


End Module

' Maps ten user text fields to the Image_User_Data table through XPO and gathers shared helpers
' for persistent objects. Before each save, UserData passes itself to dbUtilities.TrimData, which
' cuts every persistent string to its mapped column size, so oversize values are shortened rather
' than rejected. BindControl reads a string member from an XPO object by case-insensitive name and
' pushes it into a WinForms or DevExpress edit control. CloneXPObject copies an object within its
' own session and recursively duplicates aggregated references and collections.
Imports DevExpress.Xpo
Imports DevExpress.Xpo.Metadata
Imports DevExpress.Xpo.Metadata.Helpers
Imports DevExpress.Xpo.DB

Imports DevExpress.Xpo.Helpers

Namespace imageDB

'************************************************************************************
    ' UniSQL TABLE: Image_User_Data
    <DevExpress.Xpo.Persistent("Image_User_Data")> Public Class UserData
        Inherits DevExpress.Xpo.XPObject

        ''' <summary>
        ''' Each field is capped at 32 characters by Size, and longer values are cut to that length
        ''' by TrimData during OnSaving.
        ''' </summary>
        <DevExpress.Xpo.Size(32)> Public User1 As String
        <DevExpress.Xpo.Size(32)> Public User2 As String
        <DevExpress.Xpo.Size(32)> Public User3 As String
        <DevExpress.Xpo.Size(32)> Public User4 As String
        <DevExpress.Xpo.Size(32)> Public User5 As String
        <DevExpress.Xpo.Size(32)> Public User6 As String
        <DevExpress.Xpo.Size(32)> Public User7 As String
        <DevExpress.Xpo.Size(32)> Public User8 As String
        <DevExpress.Xpo.Size(32)> Public User9 As String
        <DevExpress.Xpo.Size(32)> Public User10 As String

        ''' <summary>
        ''' The session-only constructor lets XPO create or load instances in the given session.
        ''' </summary>
        Public Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub

        ''' <summary>
        ''' Runs just before XPO writes the row, so truncation happens after all edits and before
        ''' the database sees the values.
        ''' </summary>
        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
        End Sub

    End Class

    Friend Class dbUtilities
        ''' <summary>
        ''' Copies the member's current value into the control once and sets up no binding, so later
        ''' edits to the control are not written back by this method. Only string members are
        ''' handled, and controls other than ComboBox, TextBox and TextEdit are left untouched.
        ''' </summary>
        Friend Shared Sub BindControl(ByVal ourControl As System.Windows.Forms.Control, ByVal ourProperty As String, ByVal ourObject As Object, ByVal ourDataMember As String)

            Try
                If ourObject Is Nothing Then Return
                Dim MemberMappingReflection As New ReflectionDictionary()
                Dim ClassInfo As XPClassInfo = MemberMappingReflection.GetClassInfo(ourObject.GetType())

                Try
                    For Each ourMember As XPMemberInfo In ClassInfo.Members
                        ' Matching ignores case, so a data member of "user1" reaches the User1
                        ' field.
                        If LCase(ourMember.Name) = LCase(ourDataMember) Then
                            If ourMember.MemberType Is GetType(String) Then
                                ' this property is a string
                                If TypeOf ourControl Is System.Windows.Forms.ComboBox Then
                                    ourControl.Text = CStr(ourMember.GetValue(ourObject))
                                ElseIf TypeOf ourControl Is System.Windows.Forms.TextBox Then
                                    ourControl.Text = CStr(ourMember.GetValue(ourObject))
                                ElseIf TypeOf ourControl Is DevExpress.XtraEditors.TextEdit Then
                                    ' A TextEdit is not a TextBox, so DevExpress editors need
                                    ' their own branch and take the value through EditValue.
                                    CType(ourControl, DevExpress.XtraEditors.TextEdit).EditValue = CStr(ourMember.GetValue(ourObject))
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                    dpEx(ex, "Failure trimming fields in before save", True)
                End Try
            Catch ex As Exception
                dpEx(ex, "Failed to bind to control", False)
            End Try
        End Sub
        ''' <summary>
        ''' Returns a new object of the same persistent class, created in the source's session. A
        ''' source of Nothing returns Nothing.
        ''' </summary>
        Friend Shared Function CloneXPObject(ByVal source As IXPSimpleObject) As Object
            If source Is Nothing Then Return Nothing
            Dim clonedObject As Object = CType(source, IXPClassInfoProvider).ClassInfo.CreateObject(CType(source, ISessionProvider).Session)
            For Each mi As XPMemberInfo In CType(source, IXPClassInfoProvider).ClassInfo.PersistentProperties
                ' Service fields and the key are skipped, so the clone gets its own identity
                ' instead of the source's.
                If Not (TypeOf mi Is Metadata.Helpers.ServiceField Or mi.IsKey) Then
                    Dim value As Object
                    ' Only aggregated references are deep-copied. Other references are assigned as
                    ' they are, so the clone points at the same referenced object as the source.
                    If (Not mi.ReferenceType Is Nothing) And ((CType(mi, XPTypeInfo)).HasAttribute(GetType(AggregatedAttribute))) Then
                        value = CloneXPObject(CType(mi.GetValue(source), IXPSimpleObject))
                    Else
                        value = mi.GetValue(source)
                    End If
                    mi.SetValue(clonedObject, value)
                End If
            Next
            For Each mi As XPMemberInfo In CType(source, IXPClassInfoProvider).ClassInfo.CollectionProperties
                If (CType(mi, XPTypeInfo)).HasAttribute(GetType(AggregatedAttribute)) Then
                    Dim clonedColl As XPBaseCollection = CType(mi.GetValue(clonedObject), XPBaseCollection)
                    ' Children are copied into an ArrayList first, so the loop walks a fixed
                    ' snapshot of the source collection. Each child is cloned recursively and
                    ' added to the clone's own collection.
                    For Each childItem As IXPSimpleObject In New ArrayList(CType(mi.GetValue(source), XPBaseCollection))
                        clonedColl.BaseAdd(CloneXPObject(childItem))
                    Next
                End If
            Next
            Return clonedObject
        End Function
        ''' <summary>
        ''' Keeps the leading characters of every persistent string member longer than its mapped
        ''' size and logs the change. Example: a 40-character value in a Size(32) field is stored as
        ''' its first 32 characters. VB's Len treats Nothing as 0, so unset strings pass through
        ''' unchanged.
        ''' </summary>
        Friend Shared Sub TrimData(ByVal forObject As Object)
            Dim MemberMappingReflection As New ReflectionDictionary()
            Dim ClassInfo As XPClassInfo = MemberMappingReflection.GetClassInfo(forObject.GetType())
            Try
                For Each ourMember As XPMemberInfo In ClassInfo.Members
                    If ourMember.IsPersistent Then
                        If ourMember.MemberType Is GetType(String) Then
                            Dim mSize As Integer = ourMember.MappingFieldSize
                            Dim myString As String = CStr(ourMember.GetValue(CType(forObject, XPBaseObject)))
                            If Len(myString) > mSize Then
                                Dim truncLen As Integer = Len(myString)
                                Dim trimmedString As String = Left(myString, mSize)
                                ourMember.SetValue(CType(forObject, XPBaseObject), trimmedString)
                                dpLog("Trimmed string: " & myString & " :: to: " & trimmedString & " for: " & ourMember.MappingField.ToString, "", True)
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
                dpEx(ex, "Failure trimming fields in before save", True)
            End Try
        End Sub
        Friend Shared Sub InitData(ByVal forObject As Object)

        End Sub
    End Class
End Namespace

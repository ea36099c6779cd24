' Provides a base for XPO objects that records whether any property has changed since the object
' was last loaded or saved, and can copy its member values into a new instance of the same type.
' OnLoaded and OnSaved clear the flag, and OnChanged sets it. ImageMetaStruct is a non-persistent
' subclass of ImageMetaData that only passes its session to the base constructor.
Imports System.Reflection
Imports DevExpress.Xpo
Imports DevExpress.Xpo.Metadata

Namespace imageDB
<NonPersistent> Class ImageMetaStruct
    Inherits ImageMetaData
    Sub New(ByVal mySession As Session)
        MyBase.New(mySession)
    End Sub

End Class

<NonPersistent()> _
Public MustInherit Class DPBaseObject
    Inherits XPBaseObject
    Private mvar_IsDirty As Boolean

    Sub New(ByVal session As Session)
        MyBase.New(session)
    End Sub
    <NonPersistent()> _
    Public ReadOnly Property IsDirty As Boolean
        Get
            Return mvar_IsDirty
        End Get
    End Property

    Protected Overrides Sub OnLoaded()
        MyBase.OnLoaded()
        mvar_IsDirty = False
    End Sub
    Protected Overrides Sub OnSaved()
        MyBase.OnSaved()
        mvar_IsDirty = False
    End Sub
    Protected Overloads Sub OnChanged(ByVal propName As String, ByVal oldV As Object, ByVal newV As Object)
        Try
            ' Changes raised while the object is being loaded leave the dirty flag untouched.
            If Not IsLoading Then
                ' Equals compares values, so boxed value types or strings that are equal do not
                ' count as a change.
                If Not Object.Equals(oldV, newV) Then mvar_IsDirty = True
            End If
            ' The base notification runs whether or not the value actually changed.
            MyBase.OnChanged(propName, oldV, newV)
        Catch ex As Exception
            DP.dpEx(ex, "Failed to do Onchanged for Object", False)
        End Try
    End Sub
    Friend Function ShallowCopy() As DPBaseObject
        Dim objType As Type = Me.GetType
        Dim params As Type() = New Type() {}
        Dim ci As ConstructorInfo = objType.GetConstructor(params)
        Dim dpObj As DPBaseObject = ci.Invoke(Nothing)
        Dim ds As New ReflectionDictionary
        ' Both class infos come from one new ReflectionDictionary, and members are matched by
        ' name.
        Dim pClass As XPClassInfo = ds.GetClassInfo(Me.GetType)
        Dim class2 As XPClassInfo = ds.GetClassInfo(dpObj.GetType)
        Try
            For Each cpinfo As XPMemberInfo In pClass.Members
                Dim mName As String = cpinfo.Name
                ' The session member is skipped, compared case-insensitively, so the copy does not
                ' take the source's session.
                If LCase(cpinfo.Name) <> "session" Then
                    Dim newMInfo As XPMemberInfo = class2.GetMember(mName)
                    ' Values are assigned as they are, so reference members end up shared between
                    ' the original and the copy.
                    newMInfo.SetValue(dpObj, cpinfo.GetValue(Me))
                End If
            Next
            Return dpObj
        Catch ex As Exception
            DP.dpEx(ex, "Failure Copying Image MetaData to new Structure", True)
            ' If copying fails, the error is reported and Nothing is returned instead of a partial
            ' copy.
            Return Nothing
        End Try
    End Function

End Class
End Namespace

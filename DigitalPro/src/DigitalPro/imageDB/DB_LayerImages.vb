' Provides XPO base classes for image metadata: DPBaseObject adds a dirty flag and a reflective
' copy to XPBaseObject, and ImageMetaStruct is an unmapped ImageMetaData. OnLoaded and OnSaved
' clear the flag, and OnChanged sets it only outside loading, so IsDirty reports edits made since
' the last load or save.
Imports DevExpress.Xpo
Namespace DigitalPro.imageDB

''' <summary>
''' NonPersistent stops XPO from mapping this class to a table, and the constructor only passes the
''' session on.
''' </summary>
<NonPersistent()>  _
Friend Class ImageMetaStruct
    Inherits ImageMetaData
    
    Sub New(ByVal mySession As Session)
        MyBase.New(mySession)
    End Sub

End Class


<NonPersistent()>  _
Friend MustInherit Class DPBaseObject
    Inherits XPBaseObject
    Dim mvar_IsDirty As Boolean

    Sub New(ByVal session As Session)
        MyBase.New(session)
    End Sub

    <NonPersistent()>  _
 Public ReadOnly Property IsDirty() As Boolean
        Get
            IsDirty = mvar_IsDirty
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
            ' This compares references, so two boxed copies of an equal value still mark the
            ' object dirty, while Nothing replaced by Nothing does not.
            If Not IsLoading AndAlso Not oldV Is newV Then
                mvar_IsDirty = True
            End If
            MyBase.OnChanged(propName, oldV, newV)
        Catch eX As Exception
            dpEx(eX, "Failed to do Onchanged for Object", False)
        End Try
    End Sub


    '+ We have to copy the fields that are NOT(lcase(.name)="session")
    Friend Function ShallowCopy() As DPBaseObject
        Dim t As Type
        t = Me.GetType
        Const argTypes As Int32 = 0
        ' With argTypes 0 the upper bound is -1, which gives an empty array, so GetConstructor
        ' looks for a public parameterless constructor.
        Dim ptypes() As Type = New Type(argTypes - 1) {}
        Dim args() As Object = Nothing
        Dim ctor As System.Reflection.ConstructorInfo = t.GetConstructor(ptypes)
        Dim newObject As DPBaseObject = DirectCast(ctor.Invoke(args), DPBaseObject)


        Dim reflDictionary As New Metadata.ReflectionDictionary
        Dim oClassInfo As Metadata.XPClassInfo = reflDictionary.GetClassInfo(Me.GetType)
        Dim o1ClassInfo As Metadata.XPClassInfo = reflDictionary.GetClassInfo(newObject.GetType)

        Try
            ' Values are copied as they are, so any objects they refer to are shared with the
            ' copy. If a step throws, dpEx is called and the function returns Nothing.
            For Each om1 As Metadata.XPMemberInfo In oClassInfo.Members
                Dim om As Metadata.XPMemberInfo
                Dim sPropName As String
                sPropName = om1.Name
                If LCase(om1.Name) <> "session" Then
                    om = o1ClassInfo.GetMember(sPropName)
                    om.SetValue(newObject, om1.GetValue(Me))
                End If
            Next

            Return (newObject)

        Catch eX As Exception
            dpEx(eX, "Failure Copying Image MetaData to new Structure", True)
        End Try
    End Function
End Class

End Namespace

' Shared helpers that work on XPO objects through their class metadata. BindControl copies a named
' string member into a text control. CloneXPObject copies an object within its session and clones
' its aggregated parts deeply. TrimData cuts persisted strings to their column sizes and is called
' from the data classes' OnSaving. Each helper builds a new ReflectionDictionary on every call and
' reads members by metadata, not by compiled property access.
Imports DevExpress.Xpo.DB
Imports DevExpress.Xpo.Metadata

Namespace DigitalPro.imageDB
    Friend Class dbUtilities

        ''' <summary>
        ''' The member is found by name, ignoring case, and only String members are bound. The value
        ''' is written once to the control's Text, or to EditValue for a DevExpress TextEdit. Other
        ''' control types are ignored without error.
        ''' </summary>
        Friend Shared Sub BindControl( _
            ByVal ourControl As Control, _
            ByVal ourProperty As String, _
            ByVal ourObject As Object, _
            ByVal ourDataMember As String)

            Try
                Dim ourDictionary As DevExpress.Xpo.Metadata.ReflectionDictionary
                Dim ourClassInfo As XPClassInfo
                ourDictionary = New ReflectionDictionary
                ' Class info is taken from the object's runtime type, so a subclass's extra
                ' members are included.
                ourClassInfo = ourDictionary.GetClassInfo(ourObject.GetType)

                Try
                    For Each zXMI As XPMemberInfo In ourClassInfo.Members
                        If LCase(zXMI.Name) = LCase(ourDataMember) Then
                            If zXMI.MemberType Is GetType(String) Then
                                If TypeOf ourControl Is ComboBox Then
                                    ourControl.Text = zXMI.GetValue(ourObject)
                                ElseIf TypeOf ourControl Is TextBox Then
                                    ourControl.Text = zXMI.GetValue(ourObject)
                                ElseIf TypeOf ourControl Is DevExpress.XtraEditors.TextEdit Then
                                    CType(ourControl, DevExpress.XtraEditors.TextEdit).EditValue = CStr(zXMI.GetValue(ourObject))
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                    DP.dpEx(ex, "Failure trimming fields in before save", True)
                End Try
            Catch ex As Exception
                DP.dpEx(ex, "Failed to bind to control", False)
            End Try

        End Sub

        Friend Shared Function CloneXPObject(ByVal source As DevExpress.Xpo.IXPSimpleObject) As Object

            If source Is Nothing Then Return Nothing
            Dim result As Object
            ' The copy is created in the source's own session and class, so it is saved along with
            ' that session's other work.
            result = source.ClassInfo.CreateObject(source.Session)
            Dim mi As DevExpress.Xpo.Metadata.XPMemberInfo
            For Each mi In source.ClassInfo.PersistentProperties
                ' Service fields and the key are skipped, so the copy gets its own new key instead
                ' of sharing the source's.
                If Not (TypeOf mi Is DevExpress.Xpo.Metadata.Helpers.ServiceField Or mi.IsKey) Then
                    Dim value As Object
                    ' Only aggregated references are cloned recursively; plain references are
                    ' shared. A Nothing aggregated reference stays Nothing because the recursive
                    ' call returns Nothing for it.
                    If Not mi.ReferenceType Is Nothing And mi.HasAttribute(GetType(DevExpress.Xpo.AggregatedAttribute)) Then
                        value = CloneXPObject(CType(mi.GetValue(source), DevExpress.Xpo.IXPSimpleObject))
                    Else
                        value = mi.GetValue(source)
                    End If
                    mi.SetValue(result, value)
                End If
            Next
            For Each mi In source.ClassInfo.CollectionProperties
                ' Only aggregated collections are copied, item by item as clones; association
                ' collections that are not aggregated start out empty on the copy.
                If mi.HasAttribute(GetType(DevExpress.Xpo.AggregatedAttribute)) Then
                    Dim col As DevExpress.Xpo.XPBaseCollection = CType(mi.GetValue(result), DevExpress.Xpo.XPBaseCollection)
                    Dim source_item As DevExpress.Xpo.IXPSimpleObject

                    ' The ArrayList snapshot fixes the item list before the loop starts, so adding
                    ' clones cannot change the collection being walked.
                    For Each source_item In New ArrayList(CType(mi.GetValue(source), DevExpress.Xpo.XPBaseCollection))
                        col.BaseAdd(CloneXPObject(source_item))
                    Next
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' Every persisted String member is checked. When the column size is 0 or more and the
        ''' value is longer, the value is cut with Left and the cut is logged. For example, a
        ''' Size(32) field holding 40 characters keeps its first 32. A Nothing value has Len 0 and
        ''' is left alone, and a negative (unlimited) size skips the check.
        ''' </summary>
        Friend Shared Sub TrimData(ByVal forObject As Object)
            Dim ourDictionary As DevExpress.Xpo.Metadata.ReflectionDictionary
            Dim ourClassInfo As XPClassInfo

            ourDictionary = New ReflectionDictionary
            ourClassInfo = ourDictionary.GetClassInfo(forObject.GetType)

            Try
                For Each zXMI As XPMemberInfo In ourClassInfo.Members
                    If zXMI.IsPersistent Then
                        If zXMI.MemberType Is GetType(String) Then
                            Dim mySize As Integer
                            Dim myString As String
                            Dim myStringProper As String
                            mySize = zXMI.MappingFieldSize
                            ' The object is cast to XPBaseObject to read and write through the
                            ' metadata, so callers must pass an XPO object.
                            myString = zXMI.GetValue(CType(forObject, DevExpress.Xpo.XPBaseObject))
                            If mySize >= 0 AndAlso Len(myString) > mySize Then
                                Dim myOldLen As Integer
                                myOldLen = Len(myString)
                                myStringProper = Left(myString, mySize)
                                zXMI.SetValue(CType(forObject, DevExpress.Xpo.XPBaseObject), myStringProper)
                                ' The log records the full old value, the trimmed value and the
                                ' mapped column name.
                                DP.dpLog("Trimmed string: " & myString & " :: to: " & myStringProper & " for: " & zXMI.MappingField.ToString, "", True)
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
                DP.dpEx(ex, "Failure trimming fields in before save", True)
            End Try

        End Sub

        Friend Shared Sub InitData(ByVal forObject As Object)

        End Sub

    End Class

End Namespace

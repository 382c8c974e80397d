Namespace DigitalPro
''' <summary>
''' There is no COM on this platform, so CreateObject makes the class of the program, or of an
''' assembly it references, whose ProgId attribute or full name fits, and fails as VB does
''' ("Cannot create ActiveX component") when none does.
''' </summary>
Friend Module comCode
    Friend Function CreateObject(ByVal ProgId As String, Optional ByVal ServerName As String = "") As Object
        Dim entry As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim assemblies As New System.Collections.Generic.List(Of System.Reflection.Assembly)
        assemblies.Add(entry)
        For Each aName As System.Reflection.AssemblyName In entry.GetReferencedAssemblies()
            Try
                assemblies.Add(System.Reflection.Assembly.Load(aName))
            Catch ex As Exception
            End Try
        Next
        For Each asm As System.Reflection.Assembly In assemblies
            For Each t As System.Type In asm.GetExportedTypes()
                Dim progIds() As Object = t.GetCustomAttributes(GetType(System.Runtime.InteropServices.ProgIdAttribute), False)
                If (progIds.Length > 0 AndAlso String.Compare(CType(progIds(0), System.Runtime.InteropServices.ProgIdAttribute).Value, ProgId, True) = 0) _
                    OrElse String.Compare(t.FullName, ProgId, True) = 0 Then
                    Return System.Activator.CreateInstance(t)
                End If
            Next
        Next
        Throw New Exception("Cannot create ActiveX component.")
    End Function
End Module
End Namespace

' Holds a file's title, extension, full path, creation time and modification time together.
Namespace DigitalPro

    Structure MinFileInfo
        Dim FileTitle As String
        Dim FileModified As Date
        Dim FileCreated As Date
        Dim FileExtension As String
        Dim FullPath As String
    End Structure
End Namespace

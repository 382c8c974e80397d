' Holds a folder's name, its path string and a DirectoryInfo for that path. Setting sPathName
' builds a fresh DirectoryInfo from it, but setting Folder directly leaves the stored path
' untouched, so the two can disagree.
Option Strict On
Option Explicit On


Namespace DigitalPro
Friend Class dpFolder

    Private mvarFolder As System.IO.DirectoryInfo
    Private mvarfName As String
    Private mvarPathName As String


    Public Property fName() As String
        Get
            Return mvarfName
        End Get
        Set(ByVal Value As String)
            mvarfName = Value
        End Set
    End Property

    Public Property sPathName() As String
        Get
            Return mvarPathName
        End Get
        Set(ByVal Value As String)
            ' A null or malformed path throws here, before mvarPathName changes.
            Folder = New System.IO.DirectoryInfo(Value)
            mvarPathName = Value
        End Set
    End Property

    Public Property Folder() As System.IO.DirectoryInfo
        Get
            Return mvarFolder
        End Get
        Set(ByVal Value As System.IO.DirectoryInfo)
            mvarFolder = Value
        End Set
    End Property

End Class
End Namespace

' Defines Scene and SubjectCode, two lookup entities persisted in the tables Scenes and
' SubjectCodes and keyed by their 32-character name. Each one holds its side of an association
' with XMPData (ImageScenes and ImageSubjectCodes) through its Images collection. When either is
' deleted, it first empties that collection through DP.DPDB.xpClear and saves. This keeps image
' links from pointing at a removed name.
Imports DevExpress.Xpo.Metadata
Imports DevExpress.Xpo
Imports DevExpress.Xpo.DB

Namespace DigitalPro.imageDB

    <Persistent("Scenes")> Friend Class Scene : Inherits XPBaseObject
        ''' <summary>
        ''' The name is the primary key, so two scenes cannot share a name, and changing it means
        ''' creating a new row.
        ''' </summary>
        <Key(), Size(32)> Public SceneName As String

        ''' <summary>
        ''' If GetCollection throws, the getter returns Nothing, so callers must check for Nothing
        ''' before using the collection.
        ''' </summary>
        <Association("ImageScenes", GetType(XMPData))> Public ReadOnly Property Images() As XPCollection
            Get
                Try
                    Images = GetCollection("Images")
                Catch ex As Exception
                    Images = Nothing
                End Try
            End Get
        End Property

        Public Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub

        ''' <summary>
        ''' This constructor sets the key at creation, which is the usual way to make a new scene.
        ''' </summary>
        Public Sub New(ByVal session As Session, ByVal sName As String)
            MyBase.New(session)
            Me.SceneName = sName
        End Sub

        ''' <summary>
        ''' The links to images are cleared and saved before the delete goes ahead, so XMPData
        ''' objects no longer refer to this scene.
        ''' </summary>
        Protected Overrides Sub OnDeleting()
            DP.DPDB.xpClear(Images)
            Save()
        End Sub

    End Class

    <Persistent("SubjectCodes")> Friend Class SubjectCode : Inherits XPBaseObject

        ''' <summary>
        ''' The name is the key, so it is unique per row.
        ''' </summary>
        <Size(32), Key()> Public SubjectCodeName As String

        <Association("ImageSubjectCodes", GetType(XMPData))> Public ReadOnly Property Images() As XPCollection
            Get
                Try
                    Images = GetCollection("Images")
                Catch ex As Exception
                    Images = Nothing
                End Try
            End Get
        End Property

        Public Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub

        Public Sub New(ByVal session As Session, ByVal sName As String)
            MyBase.New(session)
            Me.SubjectCodeName = sName
        End Sub

        ''' <summary>
        ''' This works the same way as Scene.OnDeleting: clear the image links, save, then let the
        ''' delete continue.
        ''' </summary>
        Protected Overrides Sub OnDeleting()
            DP.DPDB.xpClear(Images)
            Save()
        End Sub

    End Class

End Namespace

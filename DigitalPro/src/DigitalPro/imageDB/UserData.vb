' Stores ten free-form user text fields of up to 32 characters each in the table Image_User_Data.
' The class inherits XPObject directly, so its key comes from that base. Its only constructor
' needs an explicit session, and saving trims over-long values.
Imports DevExpress.Xpo

Namespace DigitalPro.imageDB
    <Persistent("Image_User_Data")> Friend Class UserData : Inherits DevExpress.Xpo.XPObject

        <Size(32)> Public User1 As String
        <Size(32)> Public User2 As String
        <Size(32)> Public User3 As String
        <Size(32)> Public User4 As String
        <Size(32)> Public User5 As String
        <Size(32)> Public User6 As String
        <Size(32)> Public User7 As String
        <Size(32)> Public User8 As String
        <Size(32)> Public User9 As String
        <Size(32)> Public User10 As String

        Public Sub New(ByVal session As DevExpress.Xpo.Session)
            MyBase.New(session)
        End Sub
        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
        End Sub
    End Class

End Namespace

' Holds an image's IPTC text fields in the table Image_IPTC_Data. Every field starts as "" and has
' a column size that OnSaving enforces through dbUtilities.TrimData. BatchUpdate merges the values
' of another IPTCData into this one field by field. Copy produces a shallow clone of the object
' that DP.DPDB.ThreadSafe returns. OnLoaded hands each freshly loaded object to
' dbUtilities.InitData.
Imports DevExpress.Xpo

Namespace DigitalPro.imageDB
    <Persistent("Image_IPTC_Data")> Friend Class IPTCData : Inherits DPBaseObject

        <Key(True)> Public OID As Integer

        ''' <summary>
        ''' Because every field starts as "", a newly constructed object has no Nothing strings for
        ''' BatchUpdate or the "" checks to meet.
        ''' </summary>
        <Size(32)> Public Object_Name As String = ""
        <Size(32)> Public Urgency As String = ""
        <Size(32)> Public Category As String = ""
        <Size(128)> Public Special_Instructions As String = ""
        <Size(32)> Public Creation_Date As String = ""
        <Size(32)> Public Creation_Time As String = ""
        <Size(32)> Public Originating_Program As String = ""
        <Size(128)> Public Byline As String = ""
        <Size(32)> Public ByTitle As String = ""
        <Size(32)> Public City As String = ""
        <Size(32)> Public State As String = ""
        <Size(32)> Public Country_0 As String = ""
        <Size(32)> Public Country_1 As String = ""
        <Size(32)> Public Transref As String = ""
        <Size(128)> Public Headline As String = ""
        <Size(128)> Public Credit As String = ""
        <Size(32)> Public Source As String = ""
        ''' <summary>
        ''' Caption allows 1024 characters; on save, TrimData cuts anything longer to that length.
        ''' </summary>
        <Size(1024)> Public Caption As String = ""
        <Size(32)> Public Caption_Writer As String = ""
        <Size(128)> Public Copyright As String = ""

        ''' <summary>
        ''' The clone is taken from what ThreadSafe(Me, False) returns, which need not be Me.
        ''' MemberwiseClone is shallow and copies OID too.
        ''' </summary>
        Public Function Copy() As IPTCData
            Dim mIAlias As IPTCData
            mIAlias = DP.DPDB.ThreadSafe(Me, False)
            Return mIAlias.MemberwiseClone
        End Function

        ''' <summary>
        ''' This method lets code outside the class raise the protected OnChanged notification.
        ''' </summary>
        Public Sub DoChange()
            OnChanged()
        End Sub

        ''' <summary>
        ''' Each FieldUpdate call passes the incoming value first, this object's field second, and
        ''' the Batch flag unchanged. Creation_Date and Creation_Time skip FieldUpdate: each is
        ''' overwritten only when newData holds a non-empty value, whatever Batch is. For example,
        ''' an incoming Creation_Date of "" keeps the existing date.
        ''' </summary>
        Friend Sub BatchUpdate(ByVal newData As IPTCData, ByVal Batch As Boolean)
            With newData
                dpMeta.FieldUpdate(.Object_Name, Me.Object_Name, Batch)
                dpMeta.FieldUpdate(.Urgency, Me.Urgency, Batch)
                dpMeta.FieldUpdate(.Category, Me.Category, Batch)
                dpMeta.FieldUpdate(.Special_Instructions, Me.Special_Instructions, Batch)
                If .Creation_Date <> "" Then Me.Creation_Date = .Creation_Date
                If .Creation_Time <> "" Then Me.Creation_Time = .Creation_Time
                dpMeta.FieldUpdate(.Originating_Program, Me.Originating_Program, Batch)
                dpMeta.FieldUpdate(.Byline, Me.Byline, Batch)
                dpMeta.FieldUpdate(.ByTitle, Me.ByTitle, Batch)
                dpMeta.FieldUpdate(.City, Me.City, Batch)
                dpMeta.FieldUpdate(.State, Me.State, Batch)
                dpMeta.FieldUpdate(.Country_0, Me.Country_0, Batch)
                dpMeta.FieldUpdate(.Country_1, Me.Country_1, Batch)
                dpMeta.FieldUpdate(.Transref, Me.Transref, Batch)
                dpMeta.FieldUpdate(.Headline, Me.Headline, Batch)
                dpMeta.FieldUpdate(.Credit, Me.Credit, Batch)
                dpMeta.FieldUpdate(.Source, Me.Source, Batch)
                dpMeta.FieldUpdate(.Caption, Me.Caption, Batch)
                dpMeta.FieldUpdate(.Caption_Writer, Me.Caption_Writer, Batch)
                dpMeta.FieldUpdate(.Copyright, Me.Copyright, Batch)
            End With
        End Sub

        ''' <summary>
        ''' The parameterless constructor binds the object to the shared DP.DPDB.dbSession.
        ''' </summary>
        Public Sub New()
            MyBase.New(DP.DPDB.dbSession)
        End Sub
        Public Sub New(ByVal session As DevExpress.Xpo.Session)
            MyBase.New(session)
        End Sub

        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
        End Sub
        ''' <summary>
        ''' This runs after XPO has filled the fields from the database row.
        ''' </summary>
        Protected Overrides Sub OnLoaded()
            dbUtilities.InitData(Me)
        End Sub

    End Class

End Namespace

Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A float movement summary for an entity and trading day, held beside a movement list in
    ''' FloatMovementRecord and serializable with it.
    ''' </summary>
    <Serializable()>
    Public Class FloatMovementSummary

        Public Property SyncId As Guid
        Public Property EntityID As Long
        ''' <summary>
        ''' TradingDay and the values from LastClosing to OtherAdjustment are strings and are not
        ''' parsed here; only the two counts and the ids are numbers.
        ''' </summary>
        Public Property TradingDay As String
        Public Property LastClosing As String
        Public Property TillTopup As String
        Public Property TillSkim As String
        Public Property NotesBanking As String
        Public Property ChangeReceived As String
        Public Property OtherAdjustment As String
        ''' <summary>
        ''' ExpectedCount and ActualCount are Integers and fall back to 0, which is what Nothing
        ''' gives for a number.
        ''' </summary>
        Public Property ExpectedCount As Integer
        Public Property ActualCount As Integer
        Public Property FloatMovementSummaryID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the reader's current row, which the caller must already have reached with
        ''' Read.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            SyncId = MxDataUtility.TryGetValueFromReader(Of Guid)(reader, "SyncId", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            TradingDay = MxDataUtility.TryGetValueFromReader(Of String)(reader, "TradingDay", Nothing)
            LastClosing = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LastClosing", Nothing)
            TillTopup = MxDataUtility.TryGetValueFromReader(Of String)(reader, "TillTopup", Nothing)
            TillSkim = MxDataUtility.TryGetValueFromReader(Of String)(reader, "TillSkim", Nothing)
            NotesBanking = MxDataUtility.TryGetValueFromReader(Of String)(reader, "NotesBanking", Nothing)
            ChangeReceived = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ChangeReceived", Nothing)
            OtherAdjustment = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OtherAdjustment", Nothing)
            ExpectedCount = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ExpectedCount", Nothing)
            ActualCount = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ActualCount", Nothing)
            FloatMovementSummaryID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FloatMovementSummaryID", Nothing)
        End Sub

    End Class

End Namespace

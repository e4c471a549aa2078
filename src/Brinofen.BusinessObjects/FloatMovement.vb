Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Marked Serializable, as FloatMovementList, FloatMovementSummary and FloatMovementRecord are,
    ''' so a whole record can be serialized together.
    ''' </summary>
    <Serializable()>
    Public Class FloatMovement

        Public Property SyncId As Guid
        Public Property EntityID As Long
        Public Property FloatMovementTypeID As Long
        ''' <summary>
        ''' StoreTimestamp and FloatMovementDate are both DateTime values that fall back to
        ''' DateTime.MinValue, not null.
        ''' </summary>
        Public Property StoreTimestamp As DateTime
        ''' <summary>
        ''' Amount, ExpectedAmount, RunningTotal and Variance are read as stored; none of them is
        ''' computed from the others here.
        ''' </summary>
        Public Property Amount As Decimal
        Public Property ExpectedAmount As Decimal
        Public Property RunningTotal As Decimal
        Public Property ManagerID As Long
        Public Property TeamMemberID As Long
        Public Property WitnessName As String
        Public Property Variance As Decimal
        Public Property ReferenceID As Long
        ''' <summary>
        ''' FloatMovementSummaryID is also a column of FloatMovementSummary, so movements can be
        ''' matched to a summary by it.
        ''' </summary>
        Public Property FloatMovementSummaryID As Long
        Public Property FloatMovementDate As DateTime
        Public Property FloatMovementID As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Reads the reader's current row; FloatMovementList calls Read before building each
            ' one.
            SyncId = MxDataUtility.TryGetValueFromReader(Of Guid)(reader, "SyncId", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            FloatMovementTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FloatMovementTypeID", Nothing)
            StoreTimestamp = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "StoreTimestamp", Nothing)
            Amount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Amount", Nothing)
            ExpectedAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ExpectedAmount", Nothing)
            RunningTotal = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "RunningTotal", Nothing)
            ManagerID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ManagerID", Nothing)
            TeamMemberID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TeamMemberID", Nothing)
            WitnessName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "WitnessName", Nothing)
            Variance = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Variance", Nothing)
            ReferenceID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ReferenceID", Nothing)
            FloatMovementSummaryID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FloatMovementSummaryID", Nothing)
            FloatMovementDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "FloatMovementDate", Nothing)
            FloatMovementID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FloatMovementID", Nothing)
        End Sub

    End Class

End Namespace

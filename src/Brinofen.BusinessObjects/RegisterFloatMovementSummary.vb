Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds per-float totals for a trading day whose names mirror the four
    ''' RegisterFloatMovementType members, alongside LastClosingCount and LastUsed.
    ''' </summary>
    Public Class RegisterFloatMovementSummary

        Public Property SyncId As Guid
        Public Property EntityID As Long
        Public Property FloatNumber As Integer
        Public Property TradingDay As DateTime
        ''' <summary>
        ''' The counts are read as stored and are not checked against each other or against the
        ''' movements that share this summary's id.
        ''' </summary>
        Public Property LastClosingCount As Decimal
        Public Property LastUsed As DateTime
        Public Property OpeningCount As Decimal
        Public Property Topup As Decimal
        Public Property Skim As Decimal
        Public Property ClosingCount As Decimal
        Public Property RegisterFloatMovementSummaryID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current row. RegisterFloatMovementSummaryList calls it once after each
        ''' successful Read, passing False for the flag.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            SyncId = MxDataUtility.TryGetValueFromReader(Of Guid)(reader, "SyncId", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            FloatNumber = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FloatNumber", Nothing)
            TradingDay = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "TradingDay", Nothing)
            LastClosingCount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LastClosingCount", Nothing)
            LastUsed = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "LastUsed", Nothing)
            OpeningCount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "OpeningCount", Nothing)
            Topup = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Topup", Nothing)
            Skim = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Skim", Nothing)
            ClosingCount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ClosingCount", Nothing)
            ' This is the key that FindById searches on and that each RegisterFloatMovement
            ' carries in its own RegisterFloatMovementSummaryID.
            RegisterFloatMovementSummaryID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "RegisterFloatMovementSummaryID", Nothing)
        End Sub

    End Class

End Namespace

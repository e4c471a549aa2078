Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingSlip

        ''' <summary>
        ''' BankingID and EntityID are Long, while StoreNumber is a String, so store numbers are
        ''' kept as text, leading zeros included.
        ''' </summary>
        Public Property BankingID As Long
        Public Property EntityID As Long
        Public Property StoreNumber As String
        Public Property Entity As String
        Public Property TransactionDate As DateTime
        Public Property BankingTypeID As Integer
        Public Property BEDEnvelopeNumber As String
        Public Property PreparedByName As String
        Public Property BankedByName As String
        Public Property WitnessedByName As String
        ''' <summary>
        ''' ExpectedDepositTotal, ActualDepositTotal and DepositTotal are three separate columns;
        ''' none is derived from another here.
        ''' </summary>
        Public Property ExpectedDepositTotal As Decimal
        Public Property ActualDepositTotal As Decimal
        ''' <summary>
        ''' NumberOfBags is Long, so its column must convert to a whole number.
        ''' </summary>
        Public Property NumberOfBags As Long
        Public Property DepositTotal As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads fourteen columns by name from the current row, one per property; a new property
        ''' stays at its default unless a read is added below.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
            BankingID = ReadField(record, "BankingID")
            EntityID = ReadField(record, "EntityID")
            StoreNumber = ReadField(record, "StoreNumber")
            Entity = ReadField(record, "Entity")
            TransactionDate = ReadField(record, "TransactionDate")
            ' BankingTypeID is an Integer, not an enum, so any value the column holds is accepted.
            BankingTypeID = ReadField(record, "BankingTypeID")
            BEDEnvelopeNumber = ReadField(record, "BEDEnvelopeNumber")
            PreparedByName = ReadField(record, "PreparedByName")
            BankedByName = ReadField(record, "BankedByName")
            WitnessedByName = ReadField(record, "WitnessedByName")
            ExpectedDepositTotal = ReadField(record, "ExpectedDepositTotal")
            ActualDepositTotal = ReadField(record, "ActualDepositTotal")
            NumberOfBags = ReadField(record, "NumberOfBags")
            DepositTotal = ReadField(record, "DepositTotal")
        End Sub
    End Class

End Namespace

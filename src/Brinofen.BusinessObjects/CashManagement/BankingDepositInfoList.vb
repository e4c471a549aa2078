Namespace Global.Brinofen.BusinessObjects.CashManagement

    ''' <summary>One banking of a day with its deposit and authorisation; Sequence numbers the rows from 1.</summary>
    <Serializable()>
    Public Class BankingDepositInfo
        Inherits BankingAuthorisation

        ''' <summary>
        ''' Not read from the record, so it stays 0 until a caller numbers the rows.
        ''' </summary>
        Public Property Sequence As Integer
        Public Property EntityID As Long
        Public Property BankingDate As DateTime
        ''' <summary>
        ''' BankingAmount is Decimal, and BankingType is kept as a raw integer.
        ''' </summary>
        Public Property BankingAmount As Decimal
        Public Property BankingType As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the banking's own columns together with the inherited BankingID,
        ''' BEDEnvelopeNumber, Completed and the four name and authorised pairs (prepared, verified,
        ''' banked, witnessed), each by a column of the same name; Sequence is left at 0.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            BankingID = ReadField(record, "BankingID")
            EntityID = ReadField(record, "EntityID")
            BankingDate = ReadField(record, "BankingDate")
            BankingAmount = ReadField(record, "BankingAmount")
            BankingType = ReadField(record, "BankingType")
            BEDEnvelopeNumber = ReadField(record, "BEDEnvelopeNumber")
            PreparedByName = ReadField(record, "PreparedByName")
            PreparedByAuthorised = ReadField(record, "PreparedByAuthorised")
            VerifiedByName = ReadField(record, "VerifiedByName")
            VerifiedByAuthorised = ReadField(record, "VerifiedByAuthorised")
            BankedByName = ReadField(record, "BankedByName")
            BankedByAuthorised = ReadField(record, "BankedByAuthorised")
            WitnessedByName = ReadField(record, "WitnessedByName")
            WitnessedByAuthorised = ReadField(record, "WitnessedByAuthorised")
            Completed = ReadField(record, "Completed")
        End Sub

    End Class

    <Serializable()>
    Public Class BankingDepositInfoList
        Inherits List(Of BankingDepositInfo)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one BankingDepositInfo per row, in reader order; every Sequence stays 0.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New BankingDepositInfo(reader))
            End While
        End Sub
    End Class

End Namespace

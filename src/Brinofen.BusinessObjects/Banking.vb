Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A banking record for one entity over StartDatetime to EndDatetime, placed in a fiscal period
    ''' by PeriodNo and FiscalYear. It carries four sign-offs (prepared, verified, banked and
    ''' witnessed), deposit totals, head office comments and a link to a cash count.
    ''' </summary>
    <Serializable()>
    Public Class Banking

        Public Property BankingID As Long
        Public Property EntityID As Long
        Public Property CreateDate As Date
        Public Property LastModified As Date
        Public Property StartDatetime As Date
        Public Property EndDatetime As Date
        Public Property TransactionDate As Date
        Public Property PeriodNo As Integer
        Public Property FiscalYear As Integer
        ''' <summary>
        ''' The properties from BEDEnvelopeNumber to Completed match BankingAuthorisation's
        ''' properties one for one, by name and type.
        ''' </summary>
        Public Property BEDEnvelopeNumber As String
        Public Property PreparedByName As String
        Public Property PreparedByAuthorised As Boolean
        Public Property VerifiedByName As String
        Public Property VerifiedByAuthorised As Boolean
        Public Property BankedByName As String
        Public Property BankedByAuthorised As Boolean
        Public Property WitnessedByName As String
        Public Property WitnessedByAuthorised As Boolean
        Public Property Completed As Boolean
        Public Property BankingTypeID As Integer
        ''' <summary>
        ''' The five totals (expected deposit, actual deposit, rebanked, cash drops and actual
        ''' banked) are each read from the record as stored. Nothing in this class derives one from
        ''' another.
        ''' </summary>
        Public Property ExpectedDepositTotal As Decimal
        Public Property ActualDepositTotal As Decimal
        Public Property RebankedTotal As Decimal
        Public Property CashDropsTotal As Decimal
        Public Property ActualBankedTotal As Decimal
        Public Property HOComments As String
        ''' <summary>
        ''' HOAuthorisedByID and CashCountID are plain keys. A Banking built with the parameterless
        ''' constructor holds 0 in both until they are set.
        ''' </summary>
        Public Property HOAuthorisedByID As Long
        Public Property CashCountID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads all 28 properties from one row by column name through ReadField, one assignment
        ''' per property, so the order of the query's columns does not matter.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
            BankingID = ReadField(record, "BankingID")
            EntityID = ReadField(record, "EntityID")
            CreateDate = ReadField(record, "CreateDate")
            LastModified = ReadField(record, "LastModified")
            StartDatetime = ReadField(record, "StartDatetime")
            EndDatetime = ReadField(record, "EndDatetime")
            TransactionDate = ReadField(record, "TransactionDate")
            PeriodNo = ReadField(record, "PeriodNo")
            FiscalYear = ReadField(record, "FiscalYear")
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
            BankingTypeID = ReadField(record, "BankingTypeID")
            ExpectedDepositTotal = ReadField(record, "ExpectedDepositTotal")
            ActualDepositTotal = ReadField(record, "ActualDepositTotal")
            RebankedTotal = ReadField(record, "RebankedTotal")
            CashDropsTotal = ReadField(record, "CashDropsTotal")
            ActualBankedTotal = ReadField(record, "ActualBankedTotal")
            HOComments = ReadField(record, "HOComments")
            HOAuthorisedByID = ReadField(record, "HOAuthorisedByID")
            CashCountID = ReadField(record, "CashCountID")
        End Sub
    End Class

End Namespace

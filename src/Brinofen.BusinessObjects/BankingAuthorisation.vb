Namespace Global.Brinofen.BusinessObjects

    ''' <summary>Who prepared, verified, banked and witnessed a banking, under which envelope number.</summary>
    <Serializable()>
    Public Class BankingAuthorisation

        ''' <summary>
        ''' Holds the same sign-off fields as Banking, from BEDEnvelopeNumber to Completed, keyed by
        ''' BankingID. Each signer's name has a matching Authorised flag.
        ''' </summary>
        Public Property BankingID As Long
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

    End Class

End Namespace

Namespace Global.RENVATEC.Utilities

    ''' <summary>Data the operation needs is missing or repeated; ErrorType says which case.</summary>
    Public Class MxDataException
        Inherits MxException

        Public Enum ErrorType
            DuplicateBankings
            BankingNotAvailable
        End Enum

        Public ReadOnly Property Type As ErrorType

        Public Sub New(ByVal message As String, ByVal type As ErrorType)
            MyBase.New(message)
            Me.Type = type
        End Sub
    End Class

End Namespace

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Groups a cash count, its FloatCount detail and a list of register confirmations into one
    ''' record.
    ''' </summary>
    <Serializable()>
    Public Class OfflineFloatCountRecord

        Public Property CashCount As CashCount
        Public Property FloatCountDetail As FloatCount
        Public Property RegisterConfirmations As RegisterConfirmationList

    End Class

End Namespace

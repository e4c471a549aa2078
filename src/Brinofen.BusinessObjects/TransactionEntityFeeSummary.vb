Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One fee applied to an entity, with its per-day details and its net, tax, total and paid
    ''' amounts.
    ''' </summary>
    Public Class TransactionEntityFeeSummary

        ''' <summary>
        ''' Returns a new instance on each call, so changing one Empty result never affects another,
        ''' and two Empty results are never the same reference.
        ''' </summary>
        Public Shared ReadOnly Property Empty As TransactionEntityFeeSummary
            Get
                Return New TransactionEntityFeeSummary()
            End Get
        End Property

        Public Property TransactionEntityFeeSummaryID As Long
        Public Property EntityId As Long?
        Public Property EntityFeeID As Long
        ''' <summary>
        ''' The string properties start as String.Empty and the detail list is created here, so a
        ''' new summary holds no Nothing in them until a caller sets one.
        ''' </summary>
        Public Property Title As String = String.Empty
        Public Property DefaultRate As Decimal
        Public Property FeeApplyObjectName As String = String.Empty
        Public Property FeeApplyFormula As String = String.Empty
        Public Property TransactionEntityFeeSummaryDetailList As New TransactionEntityFeeSummaryDetailList
        Public Property IsInConcession As Boolean
        Public Property FeeNetTotal As Decimal
        Public Property FeeTax As Decimal
        Public Property FeeTotal As Decimal
        Public Property PayAmount As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies every property except TransactionEntityFeeSummaryID, which stays 0. The detail
        ''' list is a new list, but AddRange puts the same detail objects in it, so editing a detail
        ''' through the copy also changes the source's detail.
        ''' </summary>
        Public Sub New(ByVal source As TransactionEntityFeeSummary)
            EntityId = source.EntityId
            EntityFeeID = source.EntityFeeID
            Title = source.Title
            DefaultRate = source.DefaultRate
            FeeApplyObjectName = source.FeeApplyObjectName
            FeeApplyFormula = source.FeeApplyFormula
            TransactionEntityFeeSummaryDetailList.AddRange(source.TransactionEntityFeeSummaryDetailList)
            IsInConcession = source.IsInConcession
            FeeNetTotal = source.FeeNetTotal
            FeeTax = source.FeeTax
            FeeTotal = source.FeeTotal
            PayAmount = source.PayAmount
        End Sub

    End Class

End Namespace

Namespace Global.Brinofen.BusinessObjects.DataValidation

    Public Class ValidationDetail

        Public Property ValidationCode As String
        Public Property Code As String
        Public Property Amount As Decimal
        Public Property Quantity As Decimal
        Public Property Status As Validation.StatusEnum
        ''' <summary>
        ''' Boolean? here but plain Boolean on ValidationDetailType, so a detail can leave it unset.
        ''' </summary>
        Public Property Visible As Boolean?
        Public Property ValidationDetailTypeID As Long
        Public Property ExpectedAmount As Decimal
        Public Property ExpectedQuantity As Decimal
        Public Property ValidationDetailID As Long?
        Public Property ValidationID As Long

        Public Sub New()
        End Sub

        ''' <summary>A detail is valid when the amount and quantity found are the ones expected.</summary>
        Public Function Validate() As Boolean
            ' Exact Decimal equality on both pairs: Amount 10.00 against ExpectedAmount 10 is
            ' equal, 10.01 is not, and a matching amount still returns False if Quantity differs.
            Return Amount = ExpectedAmount AndAlso Quantity = ExpectedQuantity
        End Function

    End Class

End Namespace

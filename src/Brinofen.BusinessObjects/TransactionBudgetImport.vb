Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One budget line built from an import record's named values and identified by its store
    ''' number.
    ''' </summary>
    Public Class TransactionBudgetImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        Public Property Entity As Entity
        Public Property BudgetDate As DateTime
        Public Property BudgetValue As Decimal
        Public Property Forecast As Decimal
        Public Property TransactionCount As Decimal
        Public Property ForecastTransactionCount As Decimal
        Public Property Budget As Decimal

        Public Sub New(ByVal values As IDictionary)
            ' The base constructor receives the values before any Field call runs. Entity is not
            ' set by this constructor and stays Nothing.
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
            BudgetDate = Field(Of DateTime)("BudgetDate")
            ' BudgetValue and Budget come from two separate keys, and nothing here ties them
            ' together.
            BudgetValue = Field(Of Decimal)("BudgetValue")
            Forecast = Field(Of Decimal)("Forecast")
            TransactionCount = Field(Of Decimal)("TransactionCount")
            ForecastTransactionCount = Field(Of Decimal)("ForecastTransactionCount")
            Budget = Field(Of Decimal)("Budget")
        End Sub

    End Class

End Namespace

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A store's forecast for one business day, as imported from the forecast API.</summary>
    Public Class ForecastImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        Public Property BusinessDay As DateTime
        Public Property GenerationDate As DateTime
        Public Property Sales As Decimal
        Public Property TransactionCount As Integer
        Public Property LastYearSales As Decimal
        Public Property LastYearTransactionCount As Integer
        Public Property [ReadOnly] As Boolean
        Public Property ForecastBasis As String
        ''' <summary>
        ''' The three detail lists start as empty lists rather than Nothing. The dictionary
        ''' constructor does not fill them, so callers add details after construction.
        ''' </summary>
        Public Property MetricDetails As New List(Of MetricDetailImport)
        Public Property SalesItemDetails As New List(Of SalesItemDetailImport)
        Public Property InventoryItemDetails As New List(Of InventoryItemDetailImport)

        Public Sub New()
            ' Passes Empty to ImportRecordBase, so a record can be built in code with every
            ' property at its default until set.
            MyBase.New(Empty)
        End Sub

        ''' <summary>A record from one imported row's values, by column name.</summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ' Runs after the base constructor, as VB requires; each Field call names the column
            ' that matches its property.
            StoreNumber = Field(Of String)("StoreNumber")
            BusinessDay = Field(Of DateTime)("BusinessDay")
            GenerationDate = Field(Of DateTime)("GenerationDate")
            Sales = Field(Of Decimal)("Sales")
            TransactionCount = Field(Of Integer)("TransactionCount")
            LastYearSales = Field(Of Decimal)("LastYearSales")
            LastYearTransactionCount = Field(Of Integer)("LastYearTransactionCount")
            ' Brackets are needed because ReadOnly is a VB keyword; the column name passed is
            ' plain ReadOnly.
            [ReadOnly] = Field(Of Boolean)("ReadOnly")
            ForecastBasis = Field(Of String)("ForecastBasis")
        End Sub

        ''' <summary>Clears the errors of an earlier validation.</summary>
        Public Sub ResetValidation()
            ' Clear empties the existing list in place, so references to ValidationErrors held
            ' elsewhere see it empty too.
            ValidationErrors.Clear()
        End Sub

    End Class

End Namespace

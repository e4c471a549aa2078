Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one row of budget data: period keys, budget, forecast, plan and adjustment amounts,
    ''' sales columns for the current and two previous periods, and variance columns, each filled
    ''' only from the same-named reader column.
    ''' </summary>
    Public Class TransactionBudgetDetail

        Public Property EntityID As Long
        Public Property EntityTypeID As Long
        Public Property OwnerEntityID As Long
        Public Property FiscalYear As Integer
        Public Property StartDate As DateTime
        Public Property EndDate As DateTime
        Public Property PeriodNo As Integer
        Public Property BudgetDate As DateTime
        Public Property BudgetStatus As Integer
        Public Property BudgetType As Integer
        Public Property Adjust As Decimal
        Public Property Budget As Decimal
        Public Property Comment As String
        Public Property Forecast As Decimal
        Public Property Plan As Decimal
        Public Property Quantity As Decimal
        Public Property ForecastQty As Decimal
        Public Property TransactionBudgetDetailID As Long
        ''' <summary>
        ''' Sales_Prev1 and Sales_Prev2 are stored as read, and nothing here derives the variance
        ''' properties from them, so VarianceBudget, VarianceCurrent and VariancePrev1 hold whatever
        ''' the query returned.
        ''' </summary>
        Public Property Sales_Current As Decimal
        Public Property Sales_Prev1 As Decimal
        Public Property Sales_Prev2 As Decimal
        Public Property VarianceBudget As Decimal
        Public Property VarianceCurrent As Decimal
        Public Property VariancePrev1 As Decimal

        ''' <summary>
        ''' Leaves every property at its type default: 0 for the numbers, DateTime.MinValue for the
        ''' dates and Nothing for Comment.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies the reader's current row and never calls Read, so the caller must already have
        ''' moved the reader onto a row, as TransactionBudgetDetailList does. Each value is looked
        ''' up by column name, so the column order in the query does not matter.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' The last argument, Nothing, becomes the type's default here: 0 for the Long, Integer
            ' and Decimal properties, and DateTime.MinValue for the dates.
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            EntityTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityTypeID", Nothing)
            OwnerEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "OwnerEntityID", Nothing)
            FiscalYear = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FiscalYear", Nothing)
            StartDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "StartDate", Nothing)
            EndDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EndDate", Nothing)
            PeriodNo = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "PeriodNo", Nothing)
            BudgetDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "BudgetDate", Nothing)
            BudgetStatus = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "BudgetStatus", Nothing)
            BudgetType = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "BudgetType", Nothing)
            Adjust = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Adjust", Nothing)
            Budget = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Budget", Nothing)
            ' Comment is the only reference-type property, so its passed default is Nothing rather
            ' than an empty string. Check it for Nothing before using it.
            Comment = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Comment", Nothing)
            Forecast = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Forecast", Nothing)
            Plan = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Plan", Nothing)
            Quantity = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Quantity", Nothing)
            ForecastQty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ForecastQty", Nothing)
            TransactionBudgetDetailID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionBudgetDetailID", Nothing)
            Sales_Current = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Sales_Current", Nothing)
            Sales_Prev1 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Sales_Prev1", Nothing)
            Sales_Prev2 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Sales_Prev2", Nothing)
            VarianceBudget = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "VarianceBudget", Nothing)
            VarianceCurrent = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "VarianceCurrent", Nothing)
            VariancePrev1 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "VariancePrev1", Nothing)
        End Sub

    End Class

End Namespace

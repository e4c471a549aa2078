Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One budget line for a sales item at an entity on a date. It carries both a budgeted amount
    ''' and a budgeted quantity, plus the item's group ID.
    ''' </summary>
    Public Class SalesItemBudget

        Public Property SalesItemBudgetID As Long
        Public Property SalesItemID As Long
        Public Property EntityID As Long
        ''' <summary>
        ''' Bracketed because Date is a Visual Basic keyword. It is read from the "Date" column as a
        ''' DateTime.
        ''' </summary>
        Public Property [Date] As DateTime
        Public Property SalesItemGroupID As Long
        Public Property BudgetAmount As Decimal
        Public Property BudgetQuantity As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills all seven properties from the reader's current row. It does not call Read itself,
        ''' so SalesItemBudgetList advances the reader before each call.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            SalesItemBudgetID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SalesItemBudgetID", Nothing)
            SalesItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SalesItemID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            [Date] = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "Date", Nothing)
            SalesItemGroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SalesItemGroupID", Nothing)
            BudgetAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "BudgetAmount", Nothing)
            BudgetQuantity = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "BudgetQuantity", Nothing)
        End Sub

    End Class

End Namespace

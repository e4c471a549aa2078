Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class WeeklyFood

        Public Property WeekEndingDate As DateTime
        Public Property Entity As String
        ''' <summary>
        ''' An Integer level read from the row; this class does not interpret it.
        ''' </summary>
        Public Property ProductLevel As Integer
        Public Property ItemSalesCategory As String
        Public Property RowHeading As String

        ''' <summary>
        ''' Leaves WeekEndingDate at DateTime.MinValue, ProductLevel at 0 and the strings at
        ''' Nothing.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads through MxDataUtility.TryGetValueFromRow with Nothing as the last argument, which
        ''' for DateTime is DateTime.MinValue, for Integer 0 and for String a null reference.
        ''' </summary>
        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            WeekEndingDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "WeekEndingDate", Nothing)
            Entity = MxDataUtility.TryGetValueFromRow(Of String)(row, "Entity", Nothing)
            ProductLevel = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "ProductLevel", Nothing)
            ItemSalesCategory = MxDataUtility.TryGetValueFromRow(Of String)(row, "ItemSalesCategory", Nothing)
            RowHeading = MxDataUtility.TryGetValueFromRow(Of String)(row, "RowHeading", Nothing)
        End Sub

    End Class

    Public Class WeeklyFoodList
        Inherits List(Of WeeklyFood)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one WeeklyFood per row, in table order; a table with no rows gives an empty list.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New WeeklyFood(row))
            Next
        End Sub

    End Class

End Namespace

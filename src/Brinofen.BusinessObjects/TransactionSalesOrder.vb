Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionSalesOrder

        ''' <summary>
        ''' Id is filled from the TransactionSalesOrderID column, not from a column named Id.
        ''' </summary>
        Public Property Id As Long
        Public Property CustomSortByField As Integer
        Public Property CustomerSortDirection As Integer
        Public Property sStatus As String
        Public Property iTransaction_num As Integer
        Public Property iEntry_dt As DateTime
        Public Property iRequired_dt As DateTime

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads seven columns from the reader's current row without calling Read. Every property
        ''' except Id comes from the column of its own name, and the Nothing argument stands for 0
        ''' or DateTime.MinValue when taken as the requested value type.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            Id = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionSalesOrderID", Nothing)
            CustomSortByField = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "CustomSortByField", Nothing)
            CustomerSortDirection = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "CustomerSortDirection", Nothing)
            sStatus = MxDataUtility.TryGetValueFromReader(Of String)(reader, "sStatus", Nothing)
            iTransaction_num = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "iTransaction_num", Nothing)
            iEntry_dt = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "iEntry_dt", Nothing)
            iRequired_dt = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "iRequired_dt", Nothing)
        End Sub

    End Class

End Namespace

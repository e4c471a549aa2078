Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one sales item row as read: identifiers, the transaction's time and register,
    ''' quantities, sales both excluding and including GST, tax settings, timestamps of several
    ''' later update steps, and the entity and fiscal period the row belongs to. Apart from the
    ''' reader constructor it has no logic, so every value is what the query returned.
    ''' </summary>
    Public Class TransactionSalesItem

        Public Property SalesItemID As Long
        Public Property EntityID As Long
        Public Property TransactionTime As DateTime
        Public Property Quantity As Decimal
        ''' <summary>
        ''' The only nullable date here. A missing business day can stay Nothing, while every other
        ''' DateTime property has no empty state and holds DateTime.MinValue when given the default.
        ''' </summary>
        Public Property BusinessDay As DateTime?
        Public Property Sales_Excl_GST As Decimal
        Public Property TotalToppingCount As Integer
        Public Property ZoneID As Long
        Public Property ServiceTypeID As Long
        Public Property MonthName As String
        Public Property POSTransactionID As Long
        Public Property ClerkIDName As String
        Public Property RegisterNumber As Integer
        ''' <summary>
        ''' The update timestamps come in pairs, such as SalesGeneralUpdate and
        ''' SalesGeneralUpdateDate. Each is read from its own column, and neither is derived from
        ''' the other here.
        ''' </summary>
        Public Property SalesGeneralUpdate As DateTime
        Public Property SalesGeneralUpdateDate As DateTime
        Public Property ItemsPerSaleUpdate As DateTime
        Public Property ItemsPerSaleUpdateDate As DateTime
        Public Property SystemTransactionID As Long
        Public Property OtherInfo1 As String
        Public Property CurrentDayNumber As Integer
        Public Property CurrentShiftNumber As Integer
        Public Property OtherInfo2 As String
        Public Property OtherInfo3 As String
        Public Property InOutDel As String
        Public Property SalesItemType As Integer
        Public Property InventoryLink As String
        Public Property InventoryLinkID As Long
        Public Property ItemSalesCategoryID As Long
        Public Property RevenueCentreID As Long
        Public Property SequenceNo As Integer
        Public Property LocationNumber As Integer
        Public Property TaxCodeID As Long
        Public Property UsageQuantity As Decimal
        Public Property CustomerInformationId As Long
        Public Property RefundQuantity As Decimal
        ''' <summary>
        ''' TransactionSalesItemID and SalesItemID come from separate columns, and this class never
        ''' compares them or copies one into the other.
        ''' </summary>
        Public Property TransactionSalesItemID As Long
        ''' <summary>
        ''' Both GST figures are carried as the source supplies them. Nothing in this class
        ''' recomputes Sales_Incl_GST from Sales_Excl_GST with GSTRate or checks ApplyGST against
        ''' them, so the two agree only as far as the query makes them agree.
        ''' </summary>
        Public Property Sales_Incl_GST As Decimal
        Public Property Status As Integer
        Public Property InventoryUpdate As DateTime
        Public Property InventoryUpdateDate As DateTime
        Public Property CategorySalesUpdate As DateTime
        Public Property CategorySalesUpdateDate As DateTime
        Public Property VarianceUpdate As DateTime
        Public Property VarianceUpdateDate As DateTime
        Public Property EntityTypeID As Long
        Public Property OwnerEntityID As Long
        ''' <summary>
        ''' FiscalYear and PeriodNo are Integer here, while TransactionStockAdjust keeps FiscalYear
        ''' as String, so matching the two needs a conversion.
        ''' </summary>
        Public Property FiscalYear As Integer
        Public Property StartDate As DateTime
        Public Property EndDate As DateTime
        Public Property PeriodNo As Integer
        ''' <summary>
        ''' GSTRate is kept as the Decimal read, and nothing in this class scales or applies it.
        ''' </summary>
        Public Property GSTRate As Decimal
        Public Property ApplyGST As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills all 52 properties from the reader's current row, each from the column of the same
        ''' name, so column order in the result does not matter. It never calls Read, so a caller
        ''' such as TransactionSalesItemList must first move the reader onto a row. The Nothing
        ''' passed to each call is VB's default of the requested type: 0 for the numbers, False for
        ''' Boolean, DateTime.MinValue for DateTime, and a null reference for String and DateTime?.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            SalesItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SalesItemID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            TransactionTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "TransactionTime", Nothing)
            Quantity = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Quantity", Nothing)
            ' Requesting DateTime? rather than DateTime keeps a null business day distinct from a
            ' real one. Requesting plain DateTime here would lose that difference.
            BusinessDay = MxDataUtility.TryGetValueFromReader(Of DateTime?)(reader, "BusinessDay", Nothing)
            Sales_Excl_GST = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Sales_Excl_GST", Nothing)
            TotalToppingCount = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "TotalToppingCount", Nothing)
            ZoneID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ZoneID", Nothing)
            ServiceTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ServiceTypeID", Nothing)
            ' For String columns the Nothing argument is a null reference, so code that reads
            ' MonthName, ClerkIDName or the OtherInfo fields should test for Nothing.
            MonthName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "MonthName", Nothing)
            POSTransactionID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "POSTransactionID", Nothing)
            ClerkIDName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ClerkIDName", Nothing)
            RegisterNumber = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "RegisterNumber", Nothing)
            SalesGeneralUpdate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "SalesGeneralUpdate", Nothing)
            SalesGeneralUpdateDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "SalesGeneralUpdateDate", Nothing)
            ItemsPerSaleUpdate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ItemsPerSaleUpdate", Nothing)
            ItemsPerSaleUpdateDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ItemsPerSaleUpdateDate", Nothing)
            SystemTransactionID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SystemTransactionID", Nothing)
            OtherInfo1 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OtherInfo1", Nothing)
            CurrentDayNumber = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "CurrentDayNumber", Nothing)
            CurrentShiftNumber = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "CurrentShiftNumber", Nothing)
            OtherInfo2 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OtherInfo2", Nothing)
            OtherInfo3 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OtherInfo3", Nothing)
            InOutDel = MxDataUtility.TryGetValueFromReader(Of String)(reader, "InOutDel", Nothing)
            SalesItemType = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "SalesItemType", Nothing)
            InventoryLink = MxDataUtility.TryGetValueFromReader(Of String)(reader, "InventoryLink", Nothing)
            InventoryLinkID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "InventoryLinkID", Nothing)
            ItemSalesCategoryID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemSalesCategoryID", Nothing)
            RevenueCentreID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "RevenueCentreID", Nothing)
            SequenceNo = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "SequenceNo", Nothing)
            LocationNumber = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "LocationNumber", Nothing)
            TaxCodeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TaxCodeID", Nothing)
            UsageQuantity = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "UsageQuantity", Nothing)
            CustomerInformationId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "CustomerInformationId", Nothing)
            RefundQuantity = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "RefundQuantity", Nothing)
            TransactionSalesItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionSalesItemID", Nothing)
            Sales_Incl_GST = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Sales_Incl_GST", Nothing)
            Status = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Status", Nothing)
            InventoryUpdate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "InventoryUpdate", Nothing)
            InventoryUpdateDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "InventoryUpdateDate", Nothing)
            CategorySalesUpdate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CategorySalesUpdate", Nothing)
            CategorySalesUpdateDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CategorySalesUpdateDate", Nothing)
            VarianceUpdate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "VarianceUpdate", Nothing)
            VarianceUpdateDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "VarianceUpdateDate", Nothing)
            EntityTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityTypeID", Nothing)
            OwnerEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "OwnerEntityID", Nothing)
            FiscalYear = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FiscalYear", Nothing)
            StartDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "StartDate", Nothing)
            EndDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EndDate", Nothing)
            PeriodNo = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "PeriodNo", Nothing)
            GSTRate = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "GSTRate", Nothing)
            ' For the Boolean ApplyGST, Nothing stands for False. That is the same value a row
            ' with the flag off carries, so the two cannot be told apart if the helper falls back
            ' to it.
            ApplyGST = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ApplyGST", Nothing)
        End Sub

    End Class

End Namespace

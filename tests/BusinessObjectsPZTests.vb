Imports Brinofen.BusinessObjects

Public Class BusinessObjectsPZTests

    <Fact>
    Public Sub PermissionTaskIsTheBitOfItsUsageSlotAsGroupMapsNumberIt()
        ' GroupMapService numbers a task (MapField - 1) * 64 + MapBit: field 2, bit 5 is task 69.
        Dim permission As New Permission
        ' Usage(1) is field 2 in the numbering, so setting bit 5 there gives task (2 - 1) * 64 + 5
        ' = 69.
        permission.Usage(1) = 1L << 5
        Assert.True(permission.HasPermission(CType(69, Permission.Task)))
        ' Task 5 would be bit 5 of Usage(0), which is left at zero.
        Assert.False(permission.HasPermission(CType(5, Permission.Task)))
    End Sub

    <Fact>
    Public Sub PaymentSummariesOfOneAccountAddUp()
        Dim first As New TransactionEntityPaymentSummary With {.AccountsLinkID = 7, .BankAccount = "Bank: Store", .FeeTotal = 500, .TotalDue = 500, .PayAmount = 500}
        Dim second As New TransactionEntityPaymentSummary With {.AccountsLinkID = 7, .InvoiceTotal = 300, .TotalDue = 300, .PayAmount = 250}
        ' The + operator adds the amounts: TotalDue 500 + 300 = 800 and PayAmount 500 + 250 = 750.
        ' The sum keeps "Bank: Store" although only the first summary sets a BankAccount.
        Dim sum As TransactionEntityPaymentSummary = first + second
        Assert.Equal(800D, sum.TotalDue)
        Assert.Equal(750D, sum.PayAmount)
        Assert.Equal(300D, sum.InvoiceTotal)
        Assert.Equal("Bank: Store", sum.BankAccount)
    End Sub

    <Fact>
    Public Sub ExportParameterSqlTypeFollowsWhatItCarries()
        ' DataType is chosen by ParameterType: a start date maps to DateTime, an entity id to
        ' BigInt and a store number to NVarChar.
        Assert.Equal(SqlDbType.DateTime, New XSLTExportTaskParameter("@start", ParameterType.exportStartDate).DataType)
        Assert.Equal(SqlDbType.BigInt, New XSLTExportTaskParameter("@entity", ParameterType.entityId).DataType)
        Assert.Equal(SqlDbType.NVarChar, New XSLTExportTaskParameter("@store", ParameterType.StoreNumber).DataType)
    End Sub

End Class

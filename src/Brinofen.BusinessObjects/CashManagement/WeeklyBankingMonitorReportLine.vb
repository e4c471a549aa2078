Namespace Global.Brinofen.BusinessObjects.CashManagement

    ''' <summary>
    ''' One entity's expected and actual deposit for the week starting at WeekStart, taken from a
    ''' DataRow of a loaded report table.
    ''' </summary>
    Public Class WeeklyBankingMonitorReportLine

        Public Property EntityID As Long
        Public Property Entity As String
        Public Property WeekStart As DateTime
        Public Property ExpectedDeposit As Decimal
        Public Property ActualDeposit As Decimal
        Public Property Variance As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Variance is read from its own column, not computed here as ActualDeposit minus
        ''' ExpectedDeposit, so any change to the query's formula changes this value without
        ''' touching this class.
        ''' </summary>
        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = ReadField(row, "EntityID")
            Entity = ReadField(row, "Entity")
            WeekStart = ReadField(row, "WeekStart")
            ExpectedDeposit = ReadField(row, "ExpectedDeposit")
            ActualDeposit = ReadField(row, "ActualDeposit")
            Variance = ReadField(row, "Variance")
        End Sub

    End Class

End Namespace

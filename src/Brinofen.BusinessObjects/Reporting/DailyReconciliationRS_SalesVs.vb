Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Reporting

    Public Class DailyReconciliationRS_SalesVs

        Public Property GrossSales As Decimal
        Public Property RegisterSales As Decimal
        Public Property Difference As Decimal

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            GrossSales = ReadField(reader, "GrossSales")
            RegisterSales = ReadField(reader, "RegisterSales")
            ' Difference comes from the row like the other two values, and no code here ties it to
            ' GrossSales or RegisterSales.
            Difference = ReadField(reader, "Difference")
        End Sub

    End Class

End Namespace

Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class WeeklyOpsReport

        Public Property TradingDate As Date
        Public Property WeekEndingDate As Date
        Public Property ProjectedSales As Decimal

        ''' <summary>
        ''' Reads TradingDate and ProjectedSales by column name; with no parameterless constructor,
        ''' a report can only be made from a row.
        ''' </summary>
        Public Sub New(ByVal row As DataRow)
            TradingDate = MxDataUtility.TryGetValueFromRow(Of Date)(row, "TradingDate", Nothing)
            ProjectedSales = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "ProjectedSales", Nothing)
        End Sub

    End Class

    ''' <summary>
    ''' A plain list with no row-loading constructor; items are added by callers.
    ''' </summary>
    Public Class WeeklyOpsReportList
        Inherits List(Of WeeklyOpsReport)

    End Class

End Namespace

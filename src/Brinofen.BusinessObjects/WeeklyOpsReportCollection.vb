Imports System.Collections.ObjectModel

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>One report row per trading day, found by its date.</summary>
    Public Class WeeklyOpsReportCollection
        Inherits KeyedCollection(Of Date, WeeklyOpsReport)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds each row in order; KeyedCollection throws ArgumentException on a second row with
        ''' the same TradingDate, so duplicate days make this constructor fail.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New WeeklyOpsReport(row))
            Next
        End Sub

        ''' <summary>
        ''' The key is the full DateTime, time part included, so a lookup must match it exactly.
        ''' </summary>
        Protected Overrides Function GetKeyForItem(ByVal item As WeeklyOpsReport) As Date
            Return item.TradingDate
        End Function

    End Class

End Namespace

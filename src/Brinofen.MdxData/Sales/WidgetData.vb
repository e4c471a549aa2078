Imports System.Data.SqlClient
Imports Brinofen.Data

Namespace Global.Brinofen.MdxData.Sales

    Public Class WidgetData

        ''' <summary>
        ''' The entity id and both range ends go through unchanged. Nothing here checks that
        ''' startDate precedes endDate, and a DateTime before 1753 overflows SQL datetime when the
        ''' command runs.
        ''' </summary>
        Public Shared Function LastYearSalesItemProductMixByDateRange(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime) As DataSet
            Return DataUtility.ExecuteDataSet("LastYearSalesItemProductMixByDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)})
        End Function
    End Class

End Namespace

Imports System.Data.SqlClient
Imports Brinofen.Data

Namespace Global.Brinofen.MdxData.RalbeRio

    Public Class JJMdxData

        ''' <summary>
        ''' entityFilter and fiscalYear both go in as strings, sent as nvarchar; a Nothing argument
        ''' leaves the value null, which SqlClient treats as not supplied.
        ''' </summary>
        Public Shared Function GeTrendSheetByStoreReportData(ByVal entityFilter As String, ByVal fiscalYear As String) As DataSet
            Return DataUtility.ExecuteDataSet("GeTrendSheetByStoreReportData", {New SqlParameter("@entityFilter", entityFilter), New SqlParameter("@fiscalYear", fiscalYear)})
        End Function
    End Class

End Namespace

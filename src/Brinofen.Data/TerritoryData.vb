Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Looks up territories for a country by passing the country string as the only parameter to
    ''' DataUtility.ExecuteDataSet and returning its DataSet.
    ''' </summary>
    Public Class TerritoryData

        Public Shared Function qryRENVATECTerritory_GetByCountry(
            ByVal country As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Unlike the export wrappers, this call forwards no timeout.
            Return DataUtility.ExecuteDataSet("qryRENVATECTerritory_GetByCountry", {New SqlParameter("@country", country)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace

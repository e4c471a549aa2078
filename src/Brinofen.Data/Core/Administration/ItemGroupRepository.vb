Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Administration

    Public Class ItemGroupRepository

        ''' <summary>
        ''' Takes no filter, so an empty parameter array goes to DataUtility.ExecuteDataSet, while
        ''' tableName (default "table0"), connection and transaction are forwarded unchanged.
        ''' </summary>
        Public Shared Function ItemGroup_ListForMultiSelector(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("ItemGroup_ListForMultiSelector", New SqlParameter() {}, tableName, connection, transaction)
        End Function
    End Class

End Namespace

Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module FulfillmentSettingsData

        Public Function qryRENVATECFulfillmentSettings_List_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFulfillmentSettings_List", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Module

End Namespace

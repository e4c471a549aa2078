Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class SmartSelectorData

        ''' <summary>
        ''' entityID and mode are typed Object, so each SqlDbType is inferred from the runtime
        ''' value. DBNull.Value sends SQL NULL, and a type ADO.NET cannot map makes the call fail.
        ''' </summary>
        Public Shared Function qryRENVATECSmartSelector_SelectByEntityMode_Reader(
            ByVal entityID As Object,
            ByVal mode As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECSmartSelector_SelectByEntityMode", {New SqlParameter("@entityID", entityID), New SqlParameter("@mode", mode)}, Nothing, transaction)
        End Function
    End Class

End Namespace

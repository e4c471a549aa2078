Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Administration

    Public Class AccSystemRepository

        ''' <summary>
        ''' Runs the GetEntityAccSystemInventoryMappingBySubgroup procedure with an empty parameter
        ''' array and returns the reader still open, so the caller must close or dispose it.
        ''' </summary>
        Public Shared Function GetEntityAccSystemInventoryMappingBySubgroup_Reader(
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("GetEntityAccSystemInventoryMappingBySubgroup", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace

Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class MenuData

        ''' <summary>
        ''' skinId is a Short, so the parameter infers SQL smallint; the connection argument is
        ''' Nothing, leaving that choice to DataUtility and the optional transaction.
        ''' </summary>
        Public Shared Function qryRENVATECSkin_GetBySkinID_Reader(
            ByVal skinId As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECSkin_GetBySkinID", {New SqlParameter("@skinId", skinId)}, Nothing, transaction)
        End Function

    End Class

End Namespace

Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' The reader must be closed by the caller.
    ''' </summary>
    Public Class DmpcItemSettingsData

        Public Shared Function qryRENVATECDmpcItemSettings_List_Reader(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' An entityId of Long.MinValue is sent as NULL. Without a transaction, closing the
            ' reader closes its connection.
            Return DataUtility.ExecuteReader("qryRENVATECDmpcItemSettings_List", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function
    End Class

End Namespace

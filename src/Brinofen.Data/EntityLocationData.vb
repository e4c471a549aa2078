Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Opens readers over entity location rows, either one matched by entity ID and location text
    ''' or all rows for an entity, through DataUtility.ExecuteReader.
    ''' </summary>
    Public Class EntityLocationData

        Public Shared Function qryMMSEntityLocation_GetByEntityLocation_Reader(
            ByVal entityID As Long,
            ByVal location As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The returned IDataReader is IDisposable, so callers should dispose it once read; the
            ' optional transaction is forwarded unchanged.
            Return DataUtility.ExecuteReader("qryMMSEntityLocation_GetByEntityLocation", {New SqlParameter("@entityID", entityID), New SqlParameter("@location", location)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityLocation_ListByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityLocation_ListByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

    End Class

End Namespace

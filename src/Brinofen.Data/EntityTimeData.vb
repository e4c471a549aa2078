Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class EntityTimeData

        ''' <summary>
        ''' Returns an open IDataReader over the time rows for one entityID. This method does not
        ''' close the reader, so the caller must dispose it.
        ''' </summary>
        Public Shared Function qryMMSEntityTime_ListByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityTime_ListByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

    End Class

End Namespace

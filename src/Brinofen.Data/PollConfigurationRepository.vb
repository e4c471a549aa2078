Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Lists the entities linked to one POS poll id as an IDataReader through
    ''' DataUtility.ExecuteReader, where pollPosID is an Integer and so is sent as int rather than
    ''' the bigint used for Long ids elsewhere.
    ''' </summary>
    Public Class PollConfigurationRepository

        Public Shared Function GetEntitiesByPollPosID_Reader(
            ByVal pollPosID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("GetEntitiesByPollPosID", {New SqlParameter("@pollPosID", pollPosID)}, Nothing, transaction)
        End Function
    End Class

End Namespace

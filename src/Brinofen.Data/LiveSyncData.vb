Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Both wrappers send the same four parameters. A caller can therefore look up an entity, type,
    ''' header and token combination with the reader before inserting it. Passing the same
    ''' transaction to both calls keeps the check and the insert in one unit of work.
    ''' </summary>
    Public Class LiveSyncData

        ''' <summary>
        ''' The reader is returned open, and the caller must dispose it. headerID goes out as Int,
        ''' while entityID goes out as BigInt.
        ''' </summary>
        Public Shared Function qryMMSLiveSync_CheckExists_Reader(
            ByVal entityID As Long,
            ByVal type As String,
            ByVal headerID As Integer,
            ByVal syncToken As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSLiveSync_CheckExists", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@type", type),
                New SqlParameter("@headerID", headerID),
                New SqlParameter("@syncToken", syncToken)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSLiveSync_Insert(
            ByVal entityID As Long,
            ByVal type As String,
            ByVal headerID As Integer,
            ByVal syncToken As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSLiveSync_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@type", type),
                New SqlParameter("@headerID", headerID),
                New SqlParameter("@syncToken", syncToken)}, Nothing, transaction)
        End Function
    End Class

End Namespace

Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Gives lookup and insert access to petty cash sub-type rows, where each call builds
    ''' SqlParameters from its arguments and hands them to DataUtility.ExecuteReader, so every
    ''' result comes back as an IDataReader. The optional transaction lets a lookup by code and a
    ''' following insert run as one unit of work, and the caller must read and close each reader it
    ''' receives.
    ''' </summary>
    Public Class PettyCashSubTypeData

        Public Shared Function qryRENVATECPettyCashSubType_GetByCodePollPOSID_Reader(
            ByVal pollPosID As Long,
            ByVal pettyCashTypeId As Integer,
            ByVal code As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' pollPosID is sent as bigint and pettyCashTypeId as int, and a Nothing code leaves
            ' @code without a value rather than sending NULL.
            Return DataUtility.ExecuteReader("qryRENVATECPettyCashSubType_GetByCodePollPOSID", {
                New SqlParameter("@pollPosID", pollPosID),
                New SqlParameter("@pettyCashTypeId", pettyCashTypeId),
                New SqlParameter("@code", code)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECPettyCashSubType_GetByID_Reader(
            ByVal pettyCashSubTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECPettyCashSubType_GetByID", {New SqlParameter("@pettyCashSubTypeID", pettyCashSubTypeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECPettyCashSubType_InsertAndReturn_Reader(
            ByVal pettyCashTypeID As Integer,
            ByVal pollPosID As Long,
            ByVal code As String,
            ByVal description As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The insert goes through ExecuteReader rather than ExecuteNonQuery, so any rows the
            ' query returns reach the caller as a reader. That reader must be closed before a
            ' transaction on the same connection is committed.
            Return DataUtility.ExecuteReader("qryRENVATECPettyCashSubType_InsertAndReturn", {
                New SqlParameter("@pettyCashTypeID", pettyCashTypeID),
                New SqlParameter("@pollPosID", pollPosID),
                New SqlParameter("@code", code),
                New SqlParameter("@description", description)}, Nothing, transaction)
        End Function
    End Class

End Namespace

Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class VoidTypeData

        ''' <summary>
        ''' Looks up by pollPosID together with code. The Long and String arguments become bigint
        ''' and nvarchar parameters through type inference in the SqlParameter constructor.
        ''' </summary>
        Public Shared Function qryRENVATECVoidType_GetByCodePollPOSID_Reader(
            ByVal pollPosID As Long,
            ByVal code As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECVoidType_GetByCodePollPOSID", {New SqlParameter("@pollPosID", pollPosID), New SqlParameter("@code", code)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same pollPosID and code as the lookup above, adds a description, and hands
        ''' back whatever rows the procedure returns, leaving the reader open for the caller to
        ''' dispose.
        ''' </summary>
        Public Shared Function qryRENVATECVoidType_InsertAndReturn_Reader(
            ByVal pollPosID As Long,
            ByVal code As String,
            ByVal description As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECVoidType_InsertAndReturn", {
                New SqlParameter("@pollPosID", pollPosID),
                New SqlParameter("@code", code),
                New SqlParameter("@description", description)}, Nothing, transaction)
        End Function
    End Class

End Namespace

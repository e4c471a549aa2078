Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Each wrapper forwards the optional timeout it receives. The read methods return whatever
    ''' DataSet DataUtility builds, so callers take the rows from it.
    ''' </summary>
    Public Class LibraryGroupData

        ''' <summary>
        ''' tableName defaults to "table0" and is forwarded together with the optional connection,
        ''' transaction and timeout. The Integer libraryGroupID is sent as an Int parameter.
        ''' </summary>
        Public Shared Function qryRENVATECLibraryGroup_CheckOrderable(
            ByVal libraryGroupID As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECLibraryGroup_CheckOrderable", {New SqlParameter("@libraryGroupID", libraryGroupID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' id is a Long, so it goes out as BigInt, whereas the orderable check sends its group ID
        ''' as Int. Apart from that the call is the same, including the "table0" default for
        ''' tableName.
        ''' </summary>
        Public Shared Function qryRENVATECLibraryGroup_GetByLibraryGroupID(
            ByVal id As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECLibraryGroup_GetByLibraryGroupID", {New SqlParameter("@id", id)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' libraryGroup is the only reference-typed argument. If it is Nothing, the parameter's
        ''' Value is null and SqlClient sends the default, not an empty string. parent, libraryLevel
        ''' and sortOrder are sent as given, with no check against one another.
        ''' </summary>
        Public Shared Function qryRENVATECLibraryGroup_Insert(
            ByVal libraryGroup As String,
            ByVal parent As Long,
            ByVal libraryLevel As Integer,
            ByVal sortOrder As Integer,
            ByVal languageID As Long,
            ByVal shoppingCart As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' shoppingCart is sent as a bit, and languageID as BigInt.
            Return DataUtility.ExecuteNonQuery("qryRENVATECLibraryGroup_Insert", {
                New SqlParameter("@libraryGroup", libraryGroup),
                New SqlParameter("@parent", parent),
                New SqlParameter("@libraryLevel", libraryLevel),
                New SqlParameter("@sortOrder", sortOrder),
                New SqlParameter("@languageID", languageID),
                New SqlParameter("@shoppingCart", shoppingCart)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace

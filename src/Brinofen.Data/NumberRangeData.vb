Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers over DataUtility for number ranges and their accounts links. Each one builds
    ''' SqlParameters by name, passes Nothing as DataUtility's third argument and the optional
    ''' transaction through unchanged, and returns DataUtility's reader or count as it is.
    ''' </summary>
    Public Class NumberRangeData

        ''' <summary>
        ''' numberRangeID is Object, so SqlParameter infers its SQL type from the runtime value, for
        ''' example Integer to Int and String to NVarChar. SqlClient leaves a parameter whose value
        ''' is Nothing unset, while DBNull.Value sends a database null.
        ''' </summary>
        Public Shared Function qryMMSNumberRange_Delete(
            ByVal numberRangeID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSNumberRange_Delete", {New SqlParameter("@numberRangeID", numberRangeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' numberRangeID goes last as an ordinary input, which is SqlParameter's default direction,
        ''' and is not read after the call. An ID the database assigns therefore does not come back
        ''' through this method. Insert sends no currentValue.
        ''' </summary>
        Public Shared Function qryMMSNumberRange_Insert(
            ByVal numberRangeTypeID As Object,
            ByVal description As Object,
            ByVal numberRangePrefix As Object,
            ByVal lowerLimit As Object,
            ByVal upperLimit As Object,
            ByVal numberRangeID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSNumberRange_Insert", {
                New SqlParameter("@numberRangeTypeID", numberRangeTypeID),
                New SqlParameter("@description", description),
                New SqlParameter("@numberRangePrefix", numberRangePrefix),
                New SqlParameter("@lowerLimit", lowerLimit),
                New SqlParameter("@upperLimit", upperLimit),
                New SqlParameter("@numberRangeID", numberRangeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Of the methods here, only Update sends currentValue, so a changed currentValue can reach
        ''' the database only through this call. The parameter names must match the database
        ''' command's names, because each value is bound by the name given here.
        ''' </summary>
        Public Shared Function qryMMSNumberRange_Update(
            ByVal numberRangeID As Object,
            ByVal numberRangeTypeID As Object,
            ByVal description As Object,
            ByVal numberRangePrefix As Object,
            ByVal lowerLimit As Object,
            ByVal upperLimit As Object,
            ByVal currentValue As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSNumberRange_Update", {
                New SqlParameter("@numberRangeID", numberRangeID),
                New SqlParameter("@numberRangeTypeID", numberRangeTypeID),
                New SqlParameter("@description", description),
                New SqlParameter("@numberRangePrefix", numberRangePrefix),
                New SqlParameter("@lowerLimit", lowerLimit),
                New SqlParameter("@upperLimit", upperLimit),
                New SqlParameter("@currentValue", currentValue)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' This delete is keyed on numberRangeID, like qryMMSNumberRange_Delete. Nothing here links
        ''' the two calls, so a caller removing a range runs each one itself, in whatever order the
        ''' database requires.
        ''' </summary>
        Public Shared Function qryMMSNumberRangeAccountsLink_Delete(
            ByVal numberRangeID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSNumberRangeAccountsLink_Delete", {New SqlParameter("@numberRangeID", numberRangeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' numberRangeID is typed Integer here, unlike the Object used by the write methods. It
        ''' always goes as SQL Int, so DBNull.Value cannot be sent.
        ''' </summary>
        Public Shared Function qryMMSNumberRangeAccountsLink_GetByNumberRangeID_Reader(
            ByVal numberRangeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSNumberRangeAccountsLink_GetByNumberRangeID", {New SqlParameter("@numberRangeID", numberRangeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Short maps to SmallInt, so a type code outside -32768 to 32767 cannot be passed to this
        ''' query.
        ''' </summary>
        Public Shared Function qryMMSNumberRangeAccountsLink_GetByNumberRangeType_Reader(
            ByVal numberRangeType As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSNumberRangeAccountsLink_GetByNumberRangeType", {New SqlParameter("@numberRangeType", numberRangeType)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSNumberRangeAccountsLink_Insert(
            ByVal numberRangeID As Object,
            ByVal accountsLinkID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Insert and Update send the same two named values. Which existing link Update changes
            ' is decided by the database command, not here.
            Return DataUtility.ExecuteNonQuery("qryMMSNumberRangeAccountsLink_Insert", {
                New SqlParameter("@numberRangeID", numberRangeID),
                New SqlParameter("@accountsLinkID", accountsLinkID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSNumberRangeAccountsLink_Update(
            ByVal numberRangeID As Object,
            ByVal accountsLinkID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSNumberRangeAccountsLink_Update", {
                New SqlParameter("@numberRangeID", numberRangeID),
                New SqlParameter("@accountsLinkID", accountsLinkID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' An empty parameter array, not Nothing, is passed when the command takes no values. Any
        ''' command that uses a SqlTransaction must run on that transaction's connection. Without
        ''' MARS, SqlClient allows only one open reader per connection, so close this reader before
        ''' the next command on that transaction.
        ''' </summary>
        Public Shared Function qryMMSNumberRangeAccountsLinks_List_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSNumberRangeAccountsLinks_List", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSNumberRanges_List_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes no filter and sends an empty parameter array, like the accounts-link list
            ' above.
            Return DataUtility.ExecuteReader("qryMMSNumberRanges_List", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace

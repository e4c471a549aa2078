Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Declared as a Module, so its functions are implicitly shared. Several lists come in two
    ''' forms that call the same procedure: a DataSet form taking a table name, connection,
    ''' transaction and timeout, and a _Reader form taking only a transaction.
    ''' </summary>
    Public Module ControlInfoData

        ''' <summary>
        ''' Takes controlInfoID as Integer, while GetByID and Update take Long. A caller holding a
        ''' Long must convert it: CInt(5L) gives 5, and a value beyond Integer.MaxValue throws
        ''' OverflowException in that conversion.
        ''' </summary>
        Public Function qryMMSControlInfo_Delete(
            ByVal controlInfoID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSControlInfo_Delete", {New SqlParameter("@controlInfoID", controlInfoID)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSControlInfo_GetByID_Reader(
            ByVal controlInfoID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSControlInfo_GetByID", {New SqlParameter("@controlInfoID", controlInfoID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same text and system-code pair as the insert and passes both unchanged.
        ''' </summary>
        Public Function qryMMSControlInfo_GetUndefined_Reader(
            ByVal controlInfo As String,
            ByVal controlInfoSystemCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSControlInfo_GetUndefined", {
                New SqlParameter("@controlInfo", controlInfo),
                New SqlParameter("@controlInfoSystemCode", controlInfoSystemCode)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Inserts from the text and system code only; no key is returned, and timeout is
        ''' forwarded.
        ''' </summary>
        Public Function qryMMSControlInfo_Insert(
            ByVal controlInfo As String,
            ByVal controlInfoSystemCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSControlInfo_Insert", {
                New SqlParameter("@controlInfo", controlInfo),
                New SqlParameter("@controlInfoSystemCode", controlInfoSystemCode)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' tableName defaults to "table0" and is passed, with connection, transaction and timeout,
        ''' straight to ExecuteDataSet. Callers that omit it get that default name.
        ''' </summary>
        Public Function qryMMSControlInfo_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSControlInfo_ListAll", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Runs the same procedure as the DataSet form but returns a reader and takes no timeout.
        ''' </summary>
        Public Function qryMMSControlInfo_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSControlInfo_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Has the same shape as qryMMSControlInfo_ListAll but runs a different procedure, so the
        ''' two can be given different table names in the caller's DataSet.
        ''' </summary>
        Public Function qryMMSControlInfo_ListAllForMultiSelectorTree(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSControlInfo_ListAllForMultiSelectorTree", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSControlInfo_Manage_ListControlInfo_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSControlInfo_Manage_ListControlInfo", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' sortOrder and inCashUp are both Integers. inCashUp is sent as a number rather than a
        ''' Boolean, so whatever value the caller gives reaches the procedure unchanged.
        ''' </summary>
        Public Function qryMMSControlInfo_Update(
            ByVal controlInfoID As Long,
            ByVal sortOrder As Integer,
            ByVal inCashUp As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSControlInfo_Update", {
                New SqlParameter("@controlInfoID", controlInfoID),
                New SqlParameter("@sortOrder", sortOrder),
                New SqlParameter("@inCashUp", inCashUp)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' The system-code list has the same DataSet-or-reader pair as the control info list.
        ''' </summary>
        Public Function qryMMSControlInfoSystemCode_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSControlInfoSystemCode_ListAll", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSControlInfoSystemCode_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSControlInfoSystemCode_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Module

End Namespace

Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Writes register float movements and reads which floats are available for an entity on a
    ''' calendar day. The available-floats read comes either as a DataSet or as a reader over the
    ''' same procedure.
    ''' </summary>
    Public Class RegisterFloatMovementData

        ''' <summary>
        ''' Thirteen values map one to one onto named procedure parameters, with types following the
        ''' VB declarations. The movement type (Short) goes as smallint and the four amounts
        ''' (Decimal) as decimal. The three person and reference ids (Long) go as bigint, and
        ''' entityID, floatNumber and the movement id (Integer) go as int.
        ''' </summary>
        Public Shared Function qryRENVATECRegisterFloatMovement_Add(
            ByVal entityID As Integer,
            ByVal registerFloatMovementTypeID As Short,
            ByVal storeTimeStamp As Date,
            ByVal calendarDay As Date,
            ByVal floatNumber As Integer,
            ByVal adjustmentAmount As Decimal,
            ByVal expectedAmount As Decimal,
            ByVal runningTotal As Decimal,
            ByVal variance As Decimal,
            ByVal managerID As Long,
            ByVal teamMemberID As Long,
            ByVal referenceID As Long,
            ByVal registerFloatMovementId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' storeTimeStamp and calendarDay are both Date values sent as datetime, so any time
            ' part of calendarDay is passed through unchanged.
            Return DataUtility.ExecuteNonQuery("qryRENVATECRegisterFloatMovement_Add", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@registerFloatMovementTypeID", registerFloatMovementTypeID),
                New SqlParameter("@storeTimeStamp", storeTimeStamp),
                New SqlParameter("@calendarDay", calendarDay),
                New SqlParameter("@floatNumber", floatNumber),
                New SqlParameter("@adjustmentAmount", adjustmentAmount),
                New SqlParameter("@expectedAmount", expectedAmount),
                New SqlParameter("@runningTotal", runningTotal),
                New SqlParameter("@variance", variance),
                New SqlParameter("@managerID", managerID),
                New SqlParameter("@teamMemberID", teamMemberID),
                New SqlParameter("@referenceID", referenceID),
                New SqlParameter("@registerFloatMovementId", registerFloatMovementId)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' entityID is Long here, unlike the Integer taken by the add method, so it is sent as
        ''' bigint. The table name, connection, transaction and timeout are forwarded.
        ''' </summary>
        Public Shared Function qryRENVATECRegisterFloatMovement_GetAvailableFloats(
            ByVal entityID As Long,
            ByVal calendarDay As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECRegisterFloatMovement_GetAvailableFloats", {New SqlParameter("@entityID", entityID), New SqlParameter("@calendarDay", calendarDay)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reader form of the same procedure with the same two parameters; it forwards no timeout
        ''' or connection, and the caller must close the reader. Keep this method's parameter list
        ''' in step with the DataSet form if the procedure changes.
        ''' </summary>
        Public Shared Function qryRENVATECRegisterFloatMovement_GetAvailableFloats_Reader(
            ByVal entityID As Long,
            ByVal calendarDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECRegisterFloatMovement_GetAvailableFloats", {New SqlParameter("@entityID", entityID), New SqlParameter("@calendarDay", calendarDay)}, Nothing, transaction)
        End Function
    End Class

End Namespace

Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers for fuel events. The insert returns the procedure's scalar unconverted,
    ''' while delete and update return DataUtility's non-query Integer. None of these calls forward
    ''' a timeout.
    ''' </summary>
    Public Class FuelManagementData

        Public Shared Function qryMMSTransactionFuelEvent_Delete(
            ByVal transactionFuelEventId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The event is addressed by its Long ID alone, which infers BigInt.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionFuelEvent_Delete", {New SqlParameter("@transactionFuelEventId", transactionFuelEventId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionFuelEvent_Insert_Scalar(
            ByVal entityId As Long,
            ByVal eventTypeId As Short,
            ByVal eventCategory As String,
            ByVal salesItemId As Long,
            ByVal entityTankId As Nullable(Of Long),
            ByVal entityPumpId As Nullable(Of Long),
            ByVal transactionTime As Date,
            ByVal businessDay As Date,
            ByVal value As Decimal,
            ByVal oldValue As Decimal,
            ByVal eventDetail As String,
            ByVal operatorId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' The result comes back as Object with no CInt or CLng, so the caller chooses the
            ' conversion and must handle Nothing or DBNull.Value itself. Tank and pump IDs are
            ' Nullable(Of Long); when HasValue is False, boxing yields Nothing rather than
            ' DBNull.Value, so that parameter's Value reaches DataUtility as Nothing.
            Return DataUtility.ExecuteScalar("qryMMSTransactionFuelEvent_Insert", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@eventTypeId", eventTypeId),
                New SqlParameter("@eventCategory", eventCategory),
                New SqlParameter("@salesItemId", salesItemId),
                New SqlParameter("@entityTankId", entityTankId),
                New SqlParameter("@entityPumpId", entityPumpId),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@value", value),
                New SqlParameter("@oldValue", oldValue),
                New SqlParameter("@eventDetail", eventDetail),
                New SqlParameter("@operatorId", operatorId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionFuelEvent_Update(
            ByVal transactionFuelEventId As Long,
            ByVal entityId As Long,
            ByVal eventTypeId As Short,
            ByVal eventCategory As String,
            ByVal salesItemId As Long,
            ByVal entityTankId As Nullable(Of Long),
            ByVal entityPumpId As Nullable(Of Long),
            ByVal transactionTime As Date,
            ByVal businessDay As Date,
            ByVal value As Decimal,
            ByVal oldValue As Decimal,
            ByVal eventDetail As String,
            ByVal operatorId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Takes the event ID first, then the same twelve fields as the insert with the same
            ' typing. eventTypeId as Short infers SmallInt, value and oldValue as Decimal infer
            ' Decimal, and the two nullable IDs box to Nothing when empty.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionFuelEvent_Update", {
                New SqlParameter("@transactionFuelEventId", transactionFuelEventId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@eventTypeId", eventTypeId),
                New SqlParameter("@eventCategory", eventCategory),
                New SqlParameter("@salesItemId", salesItemId),
                New SqlParameter("@entityTankId", entityTankId),
                New SqlParameter("@entityPumpId", entityPumpId),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@value", value),
                New SqlParameter("@oldValue", oldValue),
                New SqlParameter("@eventDetail", eventDetail),
                New SqlParameter("@operatorId", operatorId)}, Nothing, transaction)
        End Function

    End Class

End Namespace

Imports System.Data.SqlClient
Imports Brinofen.Data

''' <summary>Fuel events (price changes, deliveries, pump and tank readings) of a store.</summary>
Public Class FuelManagementService

    ''' <summary>Inserts the event; transactionFuelEventId receives its id. Returns the rows inserted.</summary>
    Public Shared Function InsertFuelEventDetail(ByRef transactionFuelEventId As Long?, ByVal entityId As Long, ByVal eventTypeId As Short, ByVal eventCategory As String, ByVal salesItemId As Long,
                                                 ByVal entityTankId As Long?, ByVal entityPumpId As Long?, ByVal transactionTime As Date, ByVal businessDay As Date, ByVal value As Decimal, ByVal oldValue As Decimal,
                                                 ByVal eventDetail As String, ByVal operatorId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' The transaction is passed through so the insert can run inside the caller's
        ' SqlTransaction together with its other writes.
        Dim id = FuelManagementData.qryMMSTransactionFuelEvent_Insert_Scalar(entityId, eventTypeId, eventCategory, salesItemId, entityTankId, entityPumpId, transactionTime, businessDay, value, oldValue, eventDetail, operatorId, transaction)
        ' When no id comes back, the method returns 0 and transactionFuelEventId keeps the value
        ' the caller passed in.
        If id Is Nothing OrElse IsDBNull(id) Then Return 0
        ' CLng converts the scalar, whatever numeric type the data layer returns, into the
        ' caller's nullable Long.
        transactionFuelEventId = CLng(id)
        ' The 1 is inferred from getting an id back, not a row count read from the database.
        Return 1
    End Function

    Public Shared Function UpdateFuelEventDetail(ByVal transactionFuelEventId As Long?, ByVal entityId As Long, ByVal eventTypeId As Short, ByVal eventCategory As String, ByVal salesItemId As Long,
                                                 ByVal entityTankId As Long?, ByVal entityPumpId As Long?, ByVal transactionTime As Date, ByVal businessDay As Date, ByVal value As Decimal, ByVal oldValue As Decimal,
                                                 ByVal eventDetail As String, ByVal operatorId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' With no id there is no row to update, so the method returns 0 without any database call.
        If Not transactionFuelEventId.HasValue Then Return 0
        ' Every field is rewritten from the arguments, so a caller changing one field must pass
        ' the others unchanged. The result is whatever the data layer's update returns.
        Return FuelManagementData.qryMMSTransactionFuelEvent_Update(transactionFuelEventId.Value, entityId, eventTypeId, eventCategory, salesItemId, entityTankId, entityPumpId, transactionTime, businessDay, value, oldValue, eventDetail, operatorId, transaction)
    End Function

    Public Shared Function DeleteFuelEventDetail(ByVal transactionFuelEventId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' Returns whatever the data layer's delete returns.
        Return FuelManagementData.qryMMSTransactionFuelEvent_Delete(transactionFuelEventId, transaction)
    End Function

End Class

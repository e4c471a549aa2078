Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module FloatMovementData

        Public Function qryRENVATECFloatMovement_Add(ByVal entityID As Long, ByVal storeTime As DateTime, ByVal tradingDay As DateTime, ByVal floatMovementTypeID As Integer, ByVal adjustmentAmount As Decimal, ByVal expectedAmount As Decimal, ByVal runningTotal As Decimal, ByVal managerID As Long, ByVal teamMemberID As Long, ByVal witnessName As String, ByVal variance As Decimal, ByVal referenceID As Long, ByVal legacyFloatCountOnly As Boolean, ByVal isDataAssuranceAdjustment As Boolean, ByVal dataAdjustmentAmount As Decimal, ByVal tradingDay2 As DateTime, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECFloatMovement_Add", {New SqlParameter("@entityID", entityID), New SqlParameter("@storeTime", storeTime), New SqlParameter("@tradingDay", tradingDay), New SqlParameter("@floatMovementTypeID", floatMovementTypeID), New SqlParameter("@adjustmentAmount", adjustmentAmount), New SqlParameter("@expectedAmount", expectedAmount), New SqlParameter("@runningTotal", runningTotal), New SqlParameter("@managerID", managerID), New SqlParameter("@teamMemberID", teamMemberID), New SqlParameter("@witnessName", witnessName), New SqlParameter("@variance", variance), New SqlParameter("@referenceID", referenceID), New SqlParameter("@legacyFloatCountOnly", legacyFloatCountOnly), New SqlParameter("@isDataAssuranceAdjustment", isDataAssuranceAdjustment), New SqlParameter("@dataAdjustmentAmount", dataAdjustmentAmount), New SqlParameter("@tradingDay2", tradingDay2)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECFloatMovement_ListByEntityDateRangeType_Reader(ByVal entityID As Long, ByVal startTime As DateTime, ByVal endTime As DateTime, ByVal floatMovementTypeID As Short, ByVal includeDeleted As Boolean, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFloatMovement_ListByEntityDateRangeType", {New SqlParameter("@entityID", entityID), New SqlParameter("@startTime", startTime), New SqlParameter("@endTime", endTime), New SqlParameter("@floatMovementTypeID", floatMovementTypeID), New SqlParameter("@includeDeleted", includeDeleted)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECFloatMovement_ListByEntityDateType_Reader(ByVal entityID As Long, ByVal calendarDay As Date, ByVal floatMovementTypeID As Short, ByVal includeDeleted As Boolean, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFloatMovement_ListByEntityDateType", {New SqlParameter("@entityID", entityID), New SqlParameter("@calendarDay", calendarDay), New SqlParameter("@floatMovementTypeID", floatMovementTypeID), New SqlParameter("@includeDeleted", includeDeleted)}, Nothing, transaction)
        End Function
    End Module

End Namespace

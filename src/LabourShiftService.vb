' Fetches labour shifts for an entity, either from a start date or by fiscal year and period, and
' inserts new shifts under a labour day. Both list methods return the DataSet only when
' ServicesUtility.DataSetValid accepts it and otherwise return Nothing. Exceptions not rethrown by
' the "Service Policy" fall through to those same defaults.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class LabourShiftService

    Public Shared Function SelectByEntityTime(ByVal entityID As Long, _
     ByVal startDate As Date) As DataSet

        Dim result As DataSet
        Dim dataSet As DataSet = Nothing

        Try
            dataSet = Data.LabourData.qryRENVATECLabourShift_SelectBy_EntityID_Time_New( _
             entityID, _
             startDate, _
             "table0" _
            )

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If Services.ServicesUtility.DataSetValid(dataSet) Then
            result = dataSet
        Else
            result = Nothing
        End If

        Return result
    End Function

    Public Shared Function ListByEntityYearPeriod(ByVal entityID As Long, _
            ByVal fiscalYear As String, _
            ByVal periodNo As Integer) As DataSet

        Dim result As DataSet
        Dim dataSet As DataSet = Nothing

        Try
            ' The two Nothing arguments fill the labour-day and shift ID parameters of this query,
            ' so only entity, fiscal year and period are supplied.
            dataSet = Data.LabourData.qryRENVATECLabourShift_ListBy_EntityID_FiscalYear_PeriodNo_LabourDayID_LabourShiftID( _
             entityID, _
             fiscalYear, _
             periodNo, _
             Nothing, _
             Nothing, _
             "table0" _
            )

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If Services.ServicesUtility.DataSetValid(dataSet) Then
            result = dataSet
        Else
            result = Nothing
        End If

        Return result
    End Function

    ''' <summary>
    ''' Returns the scalar ID from the insert, or -1 if an exception is swallowed; the optional
    ''' transaction is passed straight through so the shift can be created within a caller's
    ''' transaction.
    ''' </summary>
    Public Shared Function CreateShift(ByVal labourDayID As Long, ByVal startTime As Date, ByVal endTime As Date, ByVal description As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Long
        Try

            Return Data.LabourData.qryRENVATECLabourShift_Insert_Scalar( _
             labourDayID, _
             startTime, _
             endTime, _
             description, _
             transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return -1

    End Function

End Class

' Employee lookups and updates for a given entity, each wrapping one call into EmployeeData,
' UserData or another service. Errors go through the "Service Policy" exception policy. When the
' policy does not rethrow, the lookups fall back to 0 or Nothing and the updates to -1. The
' methods that change data take an optional SqlTransaction so several updates can commit together.
' EmployeeHasOpenShift instead combines the trading-day and shift services and has no policy
' handling.
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class EmployeeService


    Public Shared Function GetEmployeeIdFromPOSIdName(ByVal pOSIdName As String, ByVal entityId As Long) As Long
      
        Dim ds As DataSet = Nothing

        Try
            ds = EmployeeData.qryMMSEmployee_GetEmployeeIdFromPOSIdName(pOSIdName, entityId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(ds) Then
            ' Takes EmployeeId from the first row only; a DBNull there becomes 0, the same value
            ' returned when no row matches.
            Return ServicesUtility.ConvertDBNull(ds.Tables(0).Rows(0)("EmployeeId"), 0)
        Else
            Return 0
        End If
    End Function

    Public Shared Function GetEmployeeIdByEmployeeNumber(ByVal employeeNumber As String, ByVal entityId As Long) As Long
        Try
             ' If the policy swallows an exception the function ends without a Return, so the
             ' caller gets 0.
             Return UserService.GetEmployeeIDByEmployeeNumber(employeeNumber, entityId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

    End Function

    ''' <summary>
    ''' Updates the Employee number tot he userID for all those records where employee number and user id = 0.
    ''' </summary>
     Public Shared Function UpdateEmployeeNumberWithUserID(ByVal userID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            result = EmployeeData.qryMMSEmployeeImport_UpdateEmployeeNumberWithUserID(userID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function InsertEmployeeSecurityGroups(ByVal userID As Long, ByVal securityGroups As String, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            ' The data call takes the groups before the user id, the reverse of this method's
            ' parameter order.
            result = EmployeeData.qryMMSEmployee_InsertSecurityGroups(securityGroups, userID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function DeleteUserSecurityGroups(ByVal securityGroupsList As String, ByVal userID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            result = EmployeeData.qryMMSEmployee_RemoveSecurityGroups(securityGroupsList, userID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    Public Shared Function InsertNewLabourEmployeeJob(ByVal systemEmployeeId As Long, ByVal jobId As Long, ByVal payRate As Decimal, ByVal isPrimary As Boolean, ByRef newJobId As Integer) As Integer

        Dim result As Integer = -1
        Try
            ' newJobId is passed on by reference, so any value the data call assigns reaches the
            ' caller.
            result = EmployeeData.qryMMSEmployee_LabourJob_Insert(systemEmployeeId, jobId, payRate, isPrimary, newJobId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result

    End Function

    Public Shared Function EmployeeHasOpenShift(ByVal entityID As Long, ByVal userId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        ' Finds the trading day that contains the entity's current local time, so a shift opened
        ' before midnight but within the same trading day still counts.
        Dim tradingDay As MxDay = MXDayService.RetrieveTradingDayInfoForTradingTime(entityID, EntityService.GetLocalEntityTime(entityID), True, transaction)

        ' Counts open shifts for the user between the day's open and close times. Errors are not
        ' routed through the policy and reach the caller.
        Return DayShiftMarkerService.CountOpenShiftByUserId(entityID, tradingDay.DayOpen, tradingDay.DayClose, userId, transaction) > 0

    End Function

    Public Shared Function ListUserByEmployeeNumber(ByVal employeeNumber As String, ByVal entityID As Long) As EmployeeList

        Dim employeeList As EmployeeList = Nothing
        Try
            Using dr As IDataReader = UserData.qryMMSUser_GetByEmployeeNumber_Reader(employeeNumber, entityID)
                ' The reader is disposed when the Using block ends, so EmployeeList must read
                ' everything it needs in its constructor.
                employeeList = New EmployeeList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return employeeList

    End Function
End Class

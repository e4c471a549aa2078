' Static service methods wrap data-layer calls for schedule pay-scale types, schedules, schedule
' time bars and tracking balances. Each method makes one data call and sends any exception to the
' "Service Policy" exception-handling policy. It rethrows only when HandleException returns True;
' otherwise it falls through and returns a default such as Nothing, 0 or -1. Single-object lookups
' build their result from the first reader row only, and the insert methods read the new key from
' the first row of the returned DataSet. No state is kept between calls, so the methods can be
' called in any order.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Cash
Imports Brinofen.BusinessObjects.Labour
Imports Brinofen.BusinessObjects.ScheduleShift
Imports Brinofen.Data
Imports Brinofen.Data.Cash
Imports Brinofen.Administration.Services.Interfaces

Imports Brinofen.Services.Labour.Interfaces
Imports Brinofen.Services.Interfaces
Imports Brinofen.Services.Cash.Interfaces

Public Class SchedulePayScaleTypeService

''' <summary>
''' Returns Nothing in two cases: when the query fails and the policy swallows the error, and when
''' ServicesUtility.DataSetValid rejects the DataSet. Callers cannot tell these cases apart.
''' </summary>
Public Shared Function ListAll() As DataSet
    Dim ds As DataSet = Nothing

    Try
        ds = ScheduleData.qryMMSSchedulePayScaleType_ListAll("table0", Nothing, Nothing, 0, False)
    Catch ex As Exception
        ' When the policy returns False the exception is dropped and ds stays Nothing, which then
        ' goes through the same validity check as an empty result.
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
        End If
    End Try
    If ServicesUtility.DataSetValid(ds) Then
        Return ds
    Else
        Return Nothing
    End If
End Function

''' <summary>
''' Returns 0 when no row matches or when a failure is swallowed. Any rows after the first are
''' ignored.
''' </summary>
Public Shared Function GetIDByName(schedulePayTypeNamee As String) As Long
    Dim tcID As Long = 0

    Try
        Using dr As IDataReader = ScheduleData.qryMMSSchedulePayScaleType_GetIDBySchedulePayTypeName_Reader(schedulePayTypeNamee, Nothing)
            ' Get the first row of data

            If (dr.Read() = True) Then
                ' GetInt64 needs the column to hold a 64-bit integer; a mismatch throws inside the
                ' Try and so goes through the policy.
                tcID = dr.GetInt64(dr.GetOrdinal("SchedulePayScaleTypeID"))
            End If
        End Using
    Catch ex As Exception
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
        End If
    End Try

    Return tcID
End Function

''' <summary>
''' Returns Nothing when no row matches or a failure is swallowed. If several rows share the name,
''' the first one returned wins.
''' </summary>
Public Shared Function GetByName(schedulePayTypeNamee As String) As SchedulePayScaleType
    Dim tc As SchedulePayScaleType = Nothing

    Try
        Using dr As IDataReader = ScheduleData.qryMMSSchedulePayScaleType_GetBySchedulePayTypeName_Reader(schedulePayTypeNamee, Nothing)
            ' Get the first row of data

            If (dr.Read() = True) Then
                tc = New SchedulePayScaleType(dr, True)
            End If
        End Using
    Catch ex As Exception
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
        End If
    End Try

    Return tc
End Function

''' <summary>
''' Follows the same pattern as GetByName but looks up by key, giving Nothing when the ID is not
''' found.
''' </summary>
Public Shared Function GetBySchedulePayScaleTypeID(ByVal schedulePayScaleTypeID As Long) As SchedulePayScaleType
    Dim tc As SchedulePayScaleType = Nothing

    Try
        Using dr As IDataReader = ScheduleData.qryMMSSchedulePayScaleType_GetBySchedulePayScaleTypeID_Reader(schedulePayScaleTypeID, Nothing)
            ' Get the first row of data

            If (dr.Read() = True) Then
                tc = New SchedulePayScaleType(dr, True)
            End If
        End Using
    Catch ex As Exception
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
        End If
    End Try

    Return tc
End Function

End Class

Public Class ScheduleService

''' <summary>
''' Despite the name, builds only one Schedule from the first row for the entity and returns Nothing
''' when there are no rows.
''' </summary>
Public Shared Function ListByEntity(entityID As Long) As Schedule
    Dim Value As Schedule = Nothing

    Try
        Using dr As IDataReader = ScheduleData.qryMMSSchedule_ListByEntity_Reader(entityID, Nothing)
            If (dr.Read() = True) Then
                Value = New Schedule(dr)
            End If
        End Using
    Catch ex As Exception
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
        End If
    End Try

    Return Value
End Function

Public Shared Function GetScheduleInfo(entityID As Long, employeeId As Long) As ScheduleInfoCollection
    Dim Value As ScheduleInfoCollection = Nothing

    Try
        Using dr As IDataReader = ScheduleData.qryMMSSchedule_GetInfo_Reader(entityID, employeeId, Nothing)
            ' The collection must take all its rows here, because the reader is disposed when the
            ' Using block ends.
            Value = New ScheduleInfoCollection(dr, True)
        End Using
    Catch ex As Exception
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
        End If
    End Try

    Return Value
End Function

Public Shared Function UpdateTargetLabourTime(entityID As Long, targetLabourTime As Double, totalManagementHours As Double, totalCrewHours As Double) As Integer
    ' Stays -1 only if the repository call fails and the policy swallows the exception.
    Dim returnValue As Integer = -1
    Try
        returnValue = Brinofen.Data.Core.Labor.ScheduleRepository.UpdateTargetLabourTime(entityID, targetLabourTime, totalManagementHours, totalCrewHours, 0)

    Catch ex As Exception
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
        End If
    End Try
    Return returnValue
End Function

Public Shared Function ListAllSchedules() As ScheduleList
    Dim gcl As ScheduleList = Nothing

    Try
        Using dr As IDataReader = Brinofen.Data.Core.Labor.ScheduleRepository.ListAllSchedules_Reader()
            gcl = New ScheduleList(dr)
        End Using
    Catch ex As Exception
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
        End If
    End Try

    Return gcl

End Function

End Class

Public Class ScheduleTimeBarsService
Public Shared Function ResetAttendShift(attendShiftID As Long) As Integer
    ' Not given a starting value, so a swallowed failure returns 0 here rather than the -1 used by
    ' CopyScheduleTimeBarsBreaks.
    Dim returnValue As Integer

    Try
        returnValue = Brinofen.Data.ScheduleData.qryMMSScheduleTimeBars_ResetAttendShift(attendShiftID, Nothing, 0, False)
    Catch ex As Exception
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
        End If
    End Try

    Return returnValue
End Function

Public Shared Function CopyScheduleTimeBarsBreaks(scheduleTimeBarOldID As Long, scheduleTimeBarNewID As Long) As Integer
    ' A result of -1 means the copy call threw and the policy did not rethrow.
    Dim returnValue As Integer = -1
    Try
        returnValue = Brinofen.Data.ScheduleData.qryMMSScheduleTimeBarsBreaks_Copy(scheduleTimeBarOldID, scheduleTimeBarNewID, Nothing, 0, False)

    Catch ex As Exception
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
        End If
    End Try
    Return returnValue
End Function
End Class

Public Class TrackingBalanceService

Public Shared Function InsertPayment(entityID As Long, paymentbalance As Double, currentbalance As Double, note As String) As Long
    Dim result As Long
    Dim ds As DataSet = Nothing

    Try
        ds = TrackingBalanceData.qryMMSTrackingBalance_InsertPayment(entityID, paymentbalance, currentbalance, note, "table0", Nothing, Nothing, 0, False)
    Catch ex As Exception
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
        End If
    End Try

    ' The key conversion runs outside the Try, so a missing "keycolumn" or a non-numeric value
    ' reaches the caller directly instead of going through the policy.
    If ServicesUtility.DataSetHasRows(ds) Then
        result = CType(ds.Tables(0).Rows(0)("keycolumn"), Long)
    Else
        ' 0 covers both an insert that returned no rows and a failure the policy swallowed.
        result = 0
    End If

    Return result
End Function

''' <summary>
''' Same flow as InsertPayment, but it records an invoice amount. It returns the new key from the
''' first row, or 0.
''' </summary>
Public Shared Function InsertInvoice(entityID As Long, invoicebalance As Double, currentbalance As Double, note As String) As Long
    Dim result As Long
    Dim ds As DataSet = Nothing

    Try
        ds = TrackingBalanceData.qryMMSTrackingBalance_InsertInvoice(entityID, invoicebalance, currentbalance, note, "table0", Nothing, Nothing, 0, False)
    Catch ex As Exception
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
        End If
    End Try

    If ServicesUtility.DataSetHasRows(ds) Then
        result = CType(ds.Tables(0).Rows(0)("keycolumn"), Long)
    Else
        result = 0
    End If

    Return result
End Function

End Class

' Manages the break records of attended shifts: it deletes, updates and inserts break rows, and
' reads them back singly, as a list or as a DataSet. Delete and Update first load the existing
' break through GetByAttendShiftBreakID, so the audit entry records its state before the change.
' Each audited write calls AuditService.AuditAttendanceAction only when the data call reports more
' than zero rows. Data rows are stamped with MxProfile.CurrentOrSystemUser and Date.UtcNow, while
' the passed currentUser goes only to the audit. Every failure goes through the "Service Policy"
' handler, which rethrows or lets a default value be returned.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class AttendShiftBreakService


       ''' <summary>
       ''' Mark a break as deleted.
       ''' </summary>
       Public Shared Function Delete(attendShiftBreakID As Long, currentUser As BusinessUser, eventEntityID As Long) As Integer
           ' Left at 0 if the policy swallows a failure, which looks the same to the caller as no
           ' row deleted.
           Dim returnValue As Integer

           Try
               ' Read before deleting so the audit gets the break as it stood, including the
               ' rostered start that serves as the event time.
               Dim origAttendShiftBreak = GetByAttendShiftBreakID(attendShiftBreakID)
               ' The data row is stamped with the profile's current or system user and UTC now,
               ' not with the currentUser argument.
               Dim deletedCount As Integer = AttendShiftData.qryRENVATECAttendShiftBreak_Delete(attendShiftBreakID, MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow)
							' Only audit if a record was deleted
							If deletedCount > 0 Then
								AuditService.AuditAttendanceAction(AuditItem.AuditEvent.BreakDeleted, "Deleted", origAttendShiftBreak.BreakRostStartTime, currentUser, origAttendShiftBreak)
               End If
               returnValue = deletedCount
           Catch ex As Exception
               If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                   Throw
               End If

           End Try

           Return returnValue
       End Function


       ''' <summary> 
       ''' Returns a DataSet containing data from the tbAttendShiftBreak table limited to 
       ''' records matching the AttendShiftID specified.
       ''' </summary> 
       Public Shared Function ListByAttendShiftID(attendShiftID As Long) As DataSet
           Dim retVal As DataSet
           Dim ds As DataSet = Nothing
           Try
               ' The table in the returned set is named tbAttendShiftBreak; a set that
               ' ServicesUtility.DataSetValid rejects comes back as Nothing, as does a swallowed
               ' failure.
               ds = AttendShiftData.qryRENVATECAttendShiftBreak_ListByAttendShiftID(attendShiftID, "tbAttendShiftBreak")
           Catch ex As Exception
               If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                   Throw
               End If
           End Try
           If ServicesUtility.DataSetValid(ds) Then
               retVal = ds
           Else
               retVal = Nothing
           End If
           Return retVal
       End Function


       ''' <summary>
       ''' Writes new rostered and paid start and end times plus the deduct value; the actual break
       ''' start and end times are not part of this call.
       ''' </summary>
       Public Shared Function Update(attendShiftBreakID As Long, rostStart As Date, rostEnd As Date, payStart As Date, _
                                     payEnd As Date, deduct As Integer, currentUser As BusinessUser, eventEntityID As Long) As Integer
           Dim returnValue As Integer

           Try
               ' Captured before the update so the audit holds the old values, while the event
               ' time passed to the audit is the new rostStart.
               Dim origAttendShiftBreak = GetByAttendShiftBreakID(attendShiftBreakID)
               Dim updatedCount As Integer = AttendShiftData.qryRENVATECAttendShiftBreak_Update(attendShiftBreakID, rostStart, rostEnd, payStart, _
                                                                           payEnd, deduct, MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow)
               ' Only audit if a record was updated
               If updatedCount > 0 Then
                   AuditService.AuditAttendanceAction(AuditItem.AuditEvent.BreakUpdated, "Updated", rostStart, currentUser, origAttendShiftBreak)
               End If
               ' 0 is returned when no row changed or when a failure was swallowed.
               returnValue = updatedCount
           Catch ex As Exception
               If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                   Throw
               End If
           End Try

           Return returnValue
       End Function

       ''' <summary>
       ''' Replacement for qryRENVATECAttendShiftBreak_Update we have to use this one that takes lots of parameters
       ''' </summary>
       Public Shared Function UpdateAttendShiftBreak(attendShiftBreak As AttendShiftBreak) As Integer
           ' -1 separates a swallowed failure from a count of zero.
           Dim returnValue As Integer = - 1
           Try
               With attendShiftBreak
                   ' Writes every field of the object, including the actual, rostered and paid
                   ' times, Active and Source; no audit entry is made for this write.
                   returnValue = AttendShiftData.qryRENVATECAttendShiftBreak_UpdateFull(.AttendShiftBreakID, .AttendShiftID, .EmployeeID, .BreakStartTime, .BreakEndTime, .Active, .Source, .BreakRostStartTime, _
                                                      .BreakRostEndTime, .BreakPayStartTime, .BreakPayEndTime, .Deduct, MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow)
              
               End With
           Catch ex As Exception
               If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                   Throw
               End If
           End Try

           Return returnValue
       End Function

       ''' <summary>
       ''' Inserts record into tbAttendShiftBreak table
       ''' </summary>
       <Obsolete("Do not use. Use InsertStartEndBreak  which takes an attendShift object instead")>
       Public Shared Function InsertStartEndBreak(attendShiftID As Long, breakStart As Date, breakEnd As Date, deduct As Integer, currentUser As BusinessUser, eventEntityID As Long) As Integer
           Dim retVal As Integer
           Try

               ' The actual, rostered and paid times all take the same start and end, so for a
               ' break from 12:00 to 12:30 all three start fields get 12:00 and all three end
               ' fields get 12:30.
               retVal = InsertStartEndBreak(New AttendShiftBreak With {
                       .AttendShiftID = attendShiftID,
                       .BreakStartTime = breakStart,
                       .BreakRostStartTime = breakStart,
                       .BreakPayStartTime = breakStart,
                       .BreakEndTime = breakEnd,
                       .BreakRostEndTime = breakEnd,
                       .BreakPayEndTime = breakEnd,
                       .Deduct = deduct
                   }, currentUser, eventEntityID)


           Catch ex As Exception
               ' Failures inside the overload are already handled there, so a failure that is
               ' rethrown passes through the policy a second time here.
               If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                   Throw
               End If
           End Try
           Return retVal
       End Function

       ''' <summary>
       ''' Inserts record into tbAttendShiftBreak table
       ''' </summary>
       Public Shared Function InsertStartEndBreak(attendShiftBreak As AttendShiftBreak, currentUser As BusinessUser, eventEntityID As Long) As Integer
           Dim retVal As Integer = - 1
           Try
                   With attendShiftBreak
                       retVal = AttendShiftData.qryRENVATECAttendShiftBreak_InsertStartEndBreak(.AttendShiftID, .BreakStartTime, .BreakEndTime, _
                                                                                           .BreakRostStartTime, .BreakRostEndTime, _
                                                                                           .BreakPayStartTime, .BreakPayEndTime, _
                                                                                           .Deduct, MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow, _
                                                                                           .AttendShiftBreakID, _
                                                                                           .EmployeeID)

                       ' Only audit if a record was inserted
					If retVal > 0 Then 	
						' The caller's object and its actual BreakStartTime go to the audit,
						' whereas Update uses the rostered start as the event time.
						AuditService.AuditAttendanceAction(AuditItem.AuditEvent.BreakInserted, "Inserted", attendShiftBreak.BreakStartTime, currentUser, attendShiftBreak)
					End If

                   End With
           Catch ex As Exception
               If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                   Throw
               End If
           End Try
           Return retVal
       End Function

       Public Shared Function GetByAttendShiftBreakID(attendShiftBreakID As Long) As AttendShiftBreak
           Dim returnValue As AttendShiftBreak = Nothing

           Try

               Using rdr As IDataReader = AttendShiftData.qryRENVATECAttendShiftBreak_SelectByAttendShiftBreakID_Reader(attendShiftBreakID)
                   ' Only the first row is read, and no row leaves the result Nothing; Delete and
                   ' Update rely on this method to capture the break before changing it.
                   If rdr.Read Then
                       returnValue = New AttendShiftBreak(rdr)
                   End If
               End Using

           Catch ex As Exception
               If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                   Throw
               End If

           End Try

           Return returnValue
       End Function

       Public Shared Function ListAttendShiftBreaksByAttendShiftID(id As Long) As AttendShiftBreakList

           Dim retVal As AttendShiftBreakList = Nothing

           Try

               Using rdr As IDataReader = AttendShiftData.qryRENVATECAttendShiftBreak_ListByAttendShiftID_Reader(id)

                   ' The list constructor consumes the whole reader; a swallowed failure returns
                   ' Nothing rather than an empty list.
                   retVal = New AttendShiftBreakList(rdr)

               End Using

           Catch ex As Exception
               If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                   Throw
               End If
           End Try

           Return retVal

       End Function


End Class

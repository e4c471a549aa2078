' Records register float movements and lists a store's floats for a calendar day. The adjustment
' overload and the overload without a transaction both lead to the full RegisterFloatMovementAdd,
' which calls the add query, inside the caller's transaction when one is given. GetFloatsNotInUse
' and GetAllFloats share GetAvailableFloats, which returns Nothing when the DataSet is not valid.
' GetFloatsNotInUse then marks rows flagged Inuse as deleted, while GetAllFloats returns every
' row. GetAvailableFloatsList builds a typed list from a data reader instead.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Data.RegisterFloatMovementData
Imports Brinofen.Data
Imports Brinofen.BusinessObjects.CashManagement
Imports RENVATEC.Utilities

Namespace CashManagement
  Public Class RegisterFloatMovementService

    Public Shared Function RegisterFloatMovementAddAdjustment(ByVal entityID As Integer, ByVal registerFloatMovementTypeID As Short, ByVal storeTimeStamp As Date, ByVal calendarDay As Date, ByVal floatNumber As Integer, ByVal adjustmentAmount As Decimal, ByVal managerID As Long, ByVal teamMemberID As Long, ByVal referenceID As Long) As Integer

      ' An adjustment supplies no expected amount, running total or variance, so Decimal.MinValue
      ' is passed for all three and reaches the add query unchanged.
      Dim result As Integer = RegisterFloatMovementAdd(entityID, registerFloatMovementTypeID, storeTimeStamp, calendarDay, floatNumber, adjustmentAmount, Decimal.MinValue, Decimal.MinValue, Decimal.MinValue, managerID, teamMemberID, referenceID)
      Return result

    End Function

    Public Shared Function RegisterFloatMovementAdd(ByVal entityID As Integer, ByVal registerFloatMovementTypeID As Short, ByVal storeTimeStamp As Date, ByVal calendarDay As Date, ByVal floatNumber As Integer, ByVal adjustmentAmount As Decimal, ByVal expectedAmount As Decimal, ByVal runningTotal As Decimal, ByVal variance As Decimal, ByVal managerID As Long, ByVal teamMemberID As Long, ByVal referenceID As Long) As Integer

      ' Passing Nothing as the transaction makes the query run outside any caller transaction.
      Return RegisterFloatMovementAdd(entityID, _
                                      registerFloatMovementTypeID, _
                                      storeTimeStamp, _
                                      calendarDay, _
                                      floatNumber, _
                                      adjustmentAmount, _
                                      expectedAmount, _
                                      runningTotal, _
                                      variance, _
                                      managerID, _
                                      teamMemberID, _
                                      referenceID, _
                                      Nothing)

    End Function

    Public Shared Function RegisterFloatMovementAdd(ByVal entityID As Integer, ByVal registerFloatMovementTypeID As Short, ByVal storeTimeStamp As Date, ByVal calendarDay As Date, ByVal floatNumber As Integer, ByVal adjustmentAmount As Decimal, ByVal expectedAmount As Decimal, ByVal runningTotal As Decimal, ByVal variance As Decimal, ByVal managerID As Long, ByVal teamMemberID As Long, ByVal referenceID As Long, ByVal transaction As SqlClient.SqlTransaction) As Integer

      Dim result As Integer = -1
      ' registerFloatMovementId is handed to the query but is not returned; callers get only the
      ' query's integer result.
      Dim registerFloatMovementId As Integer

      Try
        result = qryRENVATECRegisterFloatMovement_Add(entityID, _
                                                 registerFloatMovementTypeID, _
                                                 storeTimeStamp, _
                                                 calendarDay, _
                                                 floatNumber, _
                                                 adjustmentAmount, _
                                                 expectedAmount, _
                                                 runningTotal, _
                                                 variance, _
                                                 managerID, _
                                                 teamMemberID, _
                                                 referenceID, _
                                                 registerFloatMovementId, _
                                                 transaction, _
                                                 0, _
                                                 False)

      Catch ex As Exception
        ' If the policy handles the exception, the -1 set above is returned.
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
          Throw
        End If

      End Try

      Return result

    End Function

    ''' <summary>
    ''' Returns Floats that are not currently in use
    ''' </summary>
    Public Shared Function GetFloatsNotInUse(ByVal entityID As Long, ByVal calendarDay As Date) As DataSet

      Dim dsReturn As DataSet = Nothing

      dsReturn = GetAvailableFloats(entityID, calendarDay)
      ' GetAvailableFloats returns Nothing for an invalid DataSet, and that Nothing is passed
      ' straight back to the caller.
      If dsReturn IsNot Nothing Then
        If ServicesUtility.DataSetHasRows(dsReturn) Then
          For Each row As DataRow In dsReturn.Tables(0).Rows
            ' Only rows whose Inuse value BooleanValue reads as true are removed; False is the
            ' fallback passed in, so a row whose flag cannot be read is kept.
            If MxDataUtility.BooleanValue(row.Item("Inuse"), False) Then
              ' For rows in the Unchanged state, Delete only sets RowState to Deleted and leaves
              ' the row in Rows. Consumers that read Rows directly must filter by RowState or call
              ' AcceptChanges to exclude the in-use floats.
              row.Delete()
            End If
          Next
        End If
      End If

      Return dsReturn

    End Function

    ''' <summary>
    ''' Unlike GetFloatsNotInUse, this keeps the floats that are in use; it can also return Nothing.
    ''' </summary>
    Public Shared Function GetAllFloats(ByVal entityID As Long, ByVal calendarDay As Date) As DataSet
      Return GetAvailableFloats(entityID, calendarDay)
    End Function

    Private Shared Function GetAvailableFloats(ByVal entityID As Long, ByVal calendarDay As Date) As DataSet

      Dim dsReturn As DataSet = Nothing

      Try
        ' "table0" is passed as the name of the table to fill, which DataSetHasRows and the loop
        ' above then read as Tables(0).
        dsReturn = qryRENVATECRegisterFloatMovement_GetAvailableFloats(entityID, calendarDay, "table0", Nothing, Nothing, 0, False)

      Catch ex As Exception
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
          Throw
        End If

      End Try

      ' Callers must check for Nothing, since an invalid DataSet is not handed on.
      If ServicesUtility.DataSetValid(dsReturn) Then
        Return dsReturn
      Else
        Return Nothing
      End If

    End Function

    Public Shared Function GetAvailableFloatsList(ByVal entityID As Long, calendarDay As Date) As RegisterFloatList

      Dim floatList As RegisterFloatList = Nothing
      Try
        ' This reader-based version skips the DataSetValid check and does no Inuse filtering; it
        ' returns Nothing only when the policy swallows an exception.
        Using dr As IDataReader = qryRENVATECRegisterFloatMovement_GetAvailableFloats_Reader(entityID, calendarDay, Nothing)
          floatList = New RegisterFloatList(dr)
        End Using
      Catch ex As Exception
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return floatList

    End Function

  End Class
End Namespace

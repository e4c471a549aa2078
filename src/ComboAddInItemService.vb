' Wraps three ComboRecognitionData queries for combo add-in items (insert, delete by ID, and load
' by polled data translation) as shared methods. Each catches exceptions and passes them to the
' "Service Policy" handler, rethrowing only when the policy asks; otherwise it returns its default
' value. Only the insert logs and rethrows deadlocks first.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Public Class ComboAddInItemService

#Region " Public Methods "

    Public Shared Function InsertAddInItem(ByVal comboAddInItem As ComboAddInItem) As Integer

        ' Stays -1 if the insert throws and the policy swallows the exception.
        Dim result As Integer = -1

        Try
            With comboAddInItem

                result = Data.ComboRecognitionData.qryMMSComboAddInItem_Insert(.AddInItemPLU, .Description, _
                        .PolledDataTranslationID, .ComboAddInItemID, Nothing, 0, False)

            End With

        Catch ex As Exception
            'Deadlock check
            'If it is a deadlock we log it and rethrow,
            'so that the caller can retry in a new transaction.
            If Common.DeadlockException.CheckDeadlockException(ex) Then
                Common.DeadLockLogger.LogErrorToDatabase(ex)
                Throw
            End If
            ' Non-deadlock errors reach the policy here; if it returns False, the method returns
            ' -1.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result

    End Function

    Public Shared Function DeleteByComboAddInItemID(ByVal comboAddInItemID As Long) As Integer

        Dim result As Integer = -1

        Try

            ' Deadlocks here get no separate logging and go straight to the policy.
            result = Data.ComboRecognitionData.qryMMSComboAddInItem_DeleteByComboAddInItemID(comboAddInItemID, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result

    End Function

    Public Shared Function GetByPolledDataTranslation(ByVal polledDataTranslationID As Long) As ComboAddInItemList
        ' Stays Nothing if the query or list construction fails and the policy swallows the error,
        ' so callers must check for Nothing.
        Dim result As ComboAddInItemList = Nothing

        Try

            ' Using disposes the reader after the list has been built from it, even when an
            ' exception is thrown.
            Using reader As IDataReader = Data.ComboRecognitionData.qryMMSComboAddInItem_GetByPolledDataTranslation_Reader(polledDataTranslationID, Nothing)
                result = New ComboAddInItemList(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

#End Region

End Class

' Checks whether an offsite sales location exists for an entity and links a transaction summary to
' a location, both through shared data-layer queries that can join the caller's SQL transaction.
' Errors go to the "Service Policy" exception policy, and both methods return False when the
' policy does not ask for a rethrow.
Option Strict On
Option Explicit On

Namespace Sales
    Public Class OffsiteSalesLocationService

        Public Shared Function CheckLocationExists(ByVal locationId As Long, ByVal entityId As Long, Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Boolean
            Dim result As Integer
            Try
                ' The scalar is treated as a count, and any positive value means the location
                ' exists.
                result = Data.TransactionOffsiteSalesLocationData.qryMMSOffsiteSalesLocation_CheckLocationExists_Scalar(locationId, entityId, transaction)
            Catch ex As Exception
                ' Enterprise Library returns True when the policy wants the exception rethrown.
                ' Otherwise result stays 0 and the method returns False.
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return result > 0
        End Function


        Public Shared Function Insert(ByVal offsiteSalesLocationId As Long, ByVal entityId As Long, ByVal transactionSummaryId As Long, ByVal businessDay As Date, ByVal transaction As System.Data.SqlClient.SqlTransaction) As Boolean
            Dim rowsAffected As Integer = -1
            Try
                ' The two trailing arguments are passed as 0 and False on every insert.
                rowsAffected = Data.TransactionOffsiteSalesLocationData.qryMMSTransactionOffsiteSalesLocation_Insert(transactionSummaryId, offsiteSalesLocationId, entityId, businessDay, transaction, 0, False)
            Catch ex As Exception
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            ' A swallowed exception leaves the -1 sentinel, and zero rows also count as failure.
            If rowsAffected <= 0 Then
                Return False
            Else
                Return True
            End If
        End Function
    End Class
End Namespace

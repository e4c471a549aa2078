' Records and reads per-entity transaction tracking values keyed by a date and a type string.
' InsertUpdate sends one entity's date, type, amount and comments to a data-layer insert-or-update
' call outside any transaction and returns its integer result. SelectByEntityIDDateType reads the
' matching rows into a TransactionTrackingDataList. Both methods pass errors to the "Service
' Policy" handler.
Imports Brinofen.BusinessObjects
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TransactionTrackingDataService

    Public Shared Function InsertUpdate(ByVal entityId As Integer, ByVal transactionDate As Date, ByVal type As String, ByVal amount As Decimal, ByVal comments As String) As Integer
        ' Returned unchanged as -1 when the call fails and the policy does not rethrow.
        Dim newTrackingDateID As Integer = -1
        Try
            newTrackingDateID = Brinofen.Data.TransactionTrackingDataData.qryRENVATECTransactionTrackingData_InsertUpdate(entityId, _
                                                                                                               transactionDate, _
                                                                                                               type, _
                                                                                                               amount, _
                                                                                                               comments, _
                                                                                                               Nothing, _
                                                                                                               0, _
                                                                                                               False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return newTrackingDateID
    End Function

    Public Shared Function SelectByEntityIDDateType(ByVal entityId As Long, ByVal weekEndDate As Date, ByVal transactionTrackingDataType As String) As Brinofen.BusinessObjects.TransactionTrackingDataList
        Dim trackingDataReaderList As TransactionTrackingDataList = Nothing
        Try
            ' The data call takes the type before the date, the reverse of this method's own
            ' parameter order, so these arguments must stay in this order.
            Using reader As IDataReader = _
              Brinofen.Data.TransactionTrackingDataData.qryRENVATECTransactionTrackingData_SelectByEntityIDDateType_Reader(entityId, transactionTrackingDataType, weekEndDate, Nothing)
                trackingDataReaderList = New TransactionTrackingDataList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' Nothing here means the read failed and the policy swallowed the error.
        Return trackingDataReaderList
    End Function


End Class

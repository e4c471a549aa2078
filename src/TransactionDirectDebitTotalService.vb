' Shared wrappers over the TransactionDirectDebitData queries for direct-debit batch totals:
' listing, inserting, deleting, fetching one, recording processing, renaming, and reading the ACH
' header, batch and PPD record sets. The class holds no state, and every method follows one
' pattern. It calls the data layer inside Try and hands any exception to the Enterprise Library
' "Service Policy", which decides whether it is rethrown. The result is then normalized: Nothing
' for DataSets that ServicesUtility rejects, the first row for single-row lookups, and -1 or 0 for
' the numeric methods when an error was swallowed.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Core.Services
Imports Brinofen.Data
Imports System.Data.SqlClient

Public Class TransactionDirectDebitTotalService

#Region "Subroutines"

#End Region

#Region "Functions"

    ''' <summary>
    ''' Returns the listed totals, or Nothing whenever ServicesUtility.DataSetValid does not accept
    ''' ds. Nothing also comes back when the policy swallowed an exception and ds was never
    ''' assigned.
    ''' </summary>
    Public Shared Function List() As DataSet
        Dim ds As DataSet = Nothing

        Try

            ds = Data.TransactionDirectDebitData.qryRENVATECTransactionDirectDebitTotal_List("table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            ' Throw with no operand rethrows the caught exception with its original stack trace.
            ' When the policy returns False, execution falls through to the validity check with ds
            ' still Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        If ServicesUtility.DataSetValid(ds) Then Return ds
        Return Nothing
    End Function

    ''' <summary>
    ''' Same pattern as List, over the ListToInsert query. An unusable result and a swallowed error
    ''' both reach the caller as Nothing, so the two cannot be told apart.
    ''' </summary>
    Public Shared Function ListToInsert() As DataSet
        Dim ds As DataSet = Nothing

        Try

            ds = Brinofen.Data.TransactionDirectDebitData.qryRENVATECTransactionDirectDebitTotal_ListToInsert("table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        If ServicesUtility.DataSetValid(ds) Then Return ds
        Return Nothing
    End Function

    ''' <summary>
    ''' Creates a batch total for one accounts link and debit date and returns its new key. The key
    ''' is read from the KeyColumn field of the first row of the first table. The optional
    ''' transaction is passed straight to the data layer, so the insert can be enlisted in the
    ''' caller's SqlTransaction.
    ''' </summary>
    Public Shared Function Insert(ByVal accountsLinkID As Long, ByVal directDebitDate As Date,
                                  Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Long
        Dim ds As DataSet = Nothing

        Try

            ds = Brinofen.Data.TransactionDirectDebitData.qryRENVATECTransactionDirectDebitTotal_Insert(accountsLinkID, directDebitDate, "table0", Nothing, transaction, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        ' The field is an Object converted to Long on return. In a Long function, Return Nothing
        ' yields 0, so 0 means no row came back or the error was swallowed. This differs from the
        ' -1 the Integer methods here use.
        If ServicesUtility.DataSetHasRows(ds) Then Return ds.Tables(0).Rows(0)("KeyColumn")
        Return Nothing
    End Function


    ''' <summary>
    ''' Deletes one batch total by id, with no transaction and no return value. A swallowed error
    ''' therefore leaves the caller no sign of failure.
    ''' </summary>
    Public Shared Sub Delete(ByVal id As Long)

        Try

            Brinofen.Data.TransactionDirectDebitData.qryRENVATECTransactionDirectDebitTotal_Delete(id, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Only the first row of the first table is returned, and any further rows are ignored. Nothing
    ''' comes back when ServicesUtility.DataSetHasRows finds no rows.
    ''' </summary>
    Public Shared Function GetAccountsLink(ByVal transactionDirectDebitTotalID As Long) As DataRow
        Dim ds As DataSet = Nothing

        Try

            ds = Data.TransactionDirectDebitData.qryRENVATECTransactionDirectDebitTotal_GetAccountsLink(transactionDirectDebitTotalID, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        If ServicesUtility.DataSetHasRows(ds) Then Return ds.Tables(0).Rows(0)
        Return Nothing
    End Function


    ''' <summary>
    ''' Passes the file name and the approved and processed values for one batch total to the
    ''' Processed_New query. Returns the data layer's integer, which stays -1 only if the policy
    ''' swallowed an exception.
    ''' </summary>
    Public Shared Function Processed_New(ByVal transactionDirectDebitTotalID As Long, ByVal fileName As String,
                                         ByVal approved As Long, ByVal processed As Long) As Integer
        Dim result As Integer = -1
        Try
            result = Brinofen.Data.TransactionDirectDebitData.qryRENVATECTransactionDirectDebitTotal_Processed_New(transactionDirectDebitTotalID, fileName, approved, processed, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Uses the same first-row-only rule as GetAccountsLink, applied to the GetByID query.
    ''' </summary>
    Public Shared Function GetByID(ByVal transactionDirectDebitTotalID As Long) As DataRow
        Dim ds As DataSet = Nothing

        Try

            ds = Data.TransactionDirectDebitData.qryRENVATECTransactionDirectDebitTotal_GetByID(transactionDirectDebitTotalID, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        If ServicesUtility.DataSetHasRows(ds) Then Return ds.Tables(0).Rows(0)
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a DirectDebitBatch from the first reader row only. With no rows, or after a swallowed
    ''' error, it returns Nothing. Using disposes the reader even when the constructor throws,
    ''' before the policy sees the exception.
    ''' </summary>
    Public Shared Function GetDirectDebitBatchByID(transactionDirectDebitTotalID As Long) As DirectDebitBatch
        Dim ret As DirectDebitBatch = Nothing

        Try
            Using reader As IDataReader = Brinofen.Data.TransactionDirectDebitData.qryRENVATECTransactionDirectDebitTotal_GetByID_Reader(transactionDirectDebitTotalID, Nothing)
                If reader.Read() Then
                    ret = New DirectDebitBatch(reader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Unlike GetDirectDebitBatchByID, the whole reader is handed to DirectDebitBatchList, so that
    ''' type decides how many rows become items. The reader is disposed as soon as the constructor
    ''' returns, so the list cannot read from it later.
    ''' </summary>
    Public Shared Function GetDirectDebitBatchByIDAsList(transactionDirectDebitTotalID As Long) As DirectDebitBatchList
        Dim ret As DirectDebitBatchList = Nothing

        Try
            Using reader As IDataReader = Brinofen.Data.TransactionDirectDebitData.qryRENVATECTransactionDirectDebitTotal_GetByID_Reader(transactionDirectDebitTotalID, Nothing)
                ret = New DirectDebitBatchList(reader, True)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Runs the DeleteBatchOnly query for one batch total, optionally inside the caller's
    ''' SqlTransaction. Returns the data layer's integer, or -1 after a swallowed error.
    ''' </summary>
    Public Shared Function DeleteBatchOnly(ByVal transactionDirectDebitTotalID As Long,
                                           Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1

        Try
            result = Brinofen.Data.TransactionDirectDebitData.qryRENVATECTransactionDirectDebitTotal_DeleteBatchOnly(transactionDirectDebitTotalID, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Takes no ID: it reads every open batch the query returns and keys each one by
    ''' AccountsLinkID. For each key the first row read wins. For example, a second open batch for
    ''' link 7 is skipped instead of making Dictionary.Add throw on the duplicate key.
    ''' </summary>
    Public Shared Function GetOpenDirectDebitBatchListByAccountsLinkID(Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Dictionary(Of Long, DirectDebitBatch)
        ' The dictionary exists before the Try, so callers never get Nothing. They get an empty
        ' dictionary when there are no open batches, and the batches read so far if the policy
        ' swallows an error mid-read.
        Dim results As New Dictionary(Of Long, DirectDebitBatch)

        Try
            Dim item As DirectDebitBatch
            Using reader As IDataReader = Brinofen.Data.TransactionDirectDebitData.qryRENVATECTransactionDirectDebitTotal_GetOpenBatches_Reader(transaction)
                While reader.Read
                    item = New DirectDebitBatch(reader, False)
                    If Not results.ContainsKey(item.AccountsLinkID) Then
                        results.Add(item.AccountsLinkID, item)
                    End If
                End While
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return results
    End Function

    ''' <summary>
    ''' Returns the direct-debit system DataSet for one batch total, or Nothing when DataSetValid
    ''' rejects it.
    ''' </summary>
    Public Shared Function GetDirectDebitSystem(ByVal transactionDirectDebitTotalID As Long) As DataSet
        Dim ds As DataSet = Nothing

        Try

            ds = Data.TransactionDirectDebitData.qryRENVATECTransactionDirectDebitTotal_GetDirectDebitSystem(transactionDirectDebitTotalID, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        If ServicesUtility.DataSetValid(ds) Then Return ds
        Return Nothing
    End Function

    ''' <summary>
    ''' This method and the two that follow take the same batch total ID. They fetch the ACH batch,
    ''' file header and PPD record sets as three separate DataSets, each of which can come back as
    ''' Nothing on its own.
    ''' </summary>
    Public Shared Function ACHDirectDebit_BatchRecord(ByVal transactionDirectDebitTotalID As Long) As DataSet
        Dim ds As DataSet = Nothing

        Try

            ds = Data.TransactionDirectDebitData.qryMMSACHDirectDebit_BatchRecord(transactionDirectDebitTotalID, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        If ServicesUtility.DataSetValid(ds) Then Return ds
        Return Nothing
    End Function

    Public Shared Function ACHDirectDebit_FileHeaderRecord(ByVal transactionDirectDebitTotalID As Long) As DataSet
        Dim ds As DataSet = Nothing

        Try

            ds = Data.TransactionDirectDebitData.qryMMSACHDirectDebit_FileHeaderRecord(transactionDirectDebitTotalID, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        If ServicesUtility.DataSetValid(ds) Then Return ds
        Return Nothing
    End Function

    Public Shared Function ACHDirectDebit_PPDRecords(ByVal transactionDirectDebitTotalID As Long) As DataSet
        Dim ds As DataSet = Nothing

        Try

            ds = Data.TransactionDirectDebitData.qryMMSACHDirectDebit_PPDRecords(transactionDirectDebitTotalID, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        If ServicesUtility.DataSetValid(ds) Then Return ds
        Return Nothing
    End Function

    ''' <summary>
    ''' Wraps every row of the ListAll reader in a DirectDebitBatchList. Returns Nothing, not an
    ''' empty list, when the policy swallows an error.
    ''' </summary>
    Public Shared Function ListAll() As DirectDebitBatchList
        Dim ret As DirectDebitBatchList = Nothing
        Try
            Using reader As IDataReader = Brinofen.Data.TransactionDirectDebitData.qryRENVATECTransactionDirectDebitTotal_ListAll_Reader(Nothing)
                ret = New DirectDebitBatchList(reader, True)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Reads the same ListAll query but turns each row into a ReferenceData pair of
    ''' TransactionDirectDebitTotalID and Title. Because the list is created before the Try, a
    ''' failure yields an empty or partly filled list, never Nothing.
    ''' </summary>
    Public Shared Function ListAllAsReferenceList() As ReferenceDataList
        Dim result As New ReferenceDataList

        Try
            Dim item As DirectDebitBatch
            Using reader As IDataReader = Brinofen.Data.TransactionDirectDebitData.qryRENVATECTransactionDirectDebitTotal_ListAll_Reader(Nothing)
                While reader.Read
                    item = New DirectDebitBatch(reader, False)
                    result.Add(New ReferenceData(item.TransactionDirectDebitTotalID, item.Title))
                    item = Nothing
                End While
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Passes the new title for one batch total straight to the Rename query. Returns the data
    ''' layer's integer, or -1 if the policy swallowed an error.
    ''' </summary>
    Public Shared Function RenameDirectDebitTotal(ByVal transactionDirectDebitTotalID As Long, ByVal title As String) As Integer
        Dim result As Integer = -1

        Try
            result = Brinofen.Data.TransactionDirectDebitData.qryRENVATECTransactionDirectDebitTotal_Rename(transactionDirectDebitTotalID, title, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

#End Region

End Class

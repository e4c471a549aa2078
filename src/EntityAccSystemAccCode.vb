Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling



''' <summary>
''' EntityAccountsLink Data Service Class
''' </summary>
Public Class EntityAccountsLinkService
    ''' <summary>
    ''' Gets the MMS Entity Accounts Link by EntityID.
    ''' This function checks that a Business Object DataSet has rows
    ''' before returning a DataSet
    ''' </summary>
    ''' <param name="entityID">Unique identifier for each Entity.</param>
    ''' <returns>
    ''' A Business Object DataSet containing rows of table
    ''' MMSEntityAccountsLink.
    ''' or nothing if a DataSet does not contain any rows.
    ''' </returns>
    Public Shared Function GetDirectDebitByEntityID(entityID As Long) As DataSet

        ' Stays Nothing when the query fails and the policy swallows the exception, so the check
        ' below also sees the failure path.
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.EntityAccountsData.qryMMSEntityAccountsLink_GetDirectDebitByEntityID(entityID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            ' HandleException applies the "Service Policy" from Enterprise Library configuration
            ' and returns True when that policy asks for a rethrow, so this name must match a
            ' configured policy.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                ' Throw without an argument rethrows the original exception and keeps its stack
                ' trace.
                Throw
            End If
        End Try
        ' Callers get Nothing rather than an empty DataSet when no rows come back, so they must
        ' test for Nothing before use.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Inserts a new row into the MMS Entity Accounts Link
    ''' </summary>
    ''' <param name="entityID">Unique identifier for each Entity for the row to be inserted.</param>
    ''' <param name="linkType">The linkType for the row to be inserted</param>
    ''' <returns>
    ''' The value of the newly inserted KeyColumn should be returned.
    ''' Integer
    ''' </returns>
    Public Shared Function Insert(entityID As Long, linkType As String) As Long
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.EntityAccountsData.qryMMSEntityAccountsLink_Insert(entityID, linkType, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetHasRows(ds) Then
            ' The new key comes back in column "keycolumn" of the first row of the first table.
            ' This cast runs outside the Try, so a cast error here reaches the caller without
            ' passing through the Service Policy.
            Return CType(ds.Tables(0).Rows(0)("keycolumn"), Long)
        Else
            ' 0 means no key came back, which also covers an error the policy swallowed. Callers
            ' must not treat 0 as a real key.
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Inserts a new row into the MMS Entity Accounts Link
    ''' </summary>
    ''' <param name="entityID">Unique identifier for each Entity for the row to be inserted.</param>
    ''' <param name="accountsLinkID">Unique identifier for each accounts package.</param>
    ''' <param name="linkType">The linkType for the row to be inserted</param>
    ''' <returns>
    ''' The value of the newly inserted KeyColumn should be returned.
    ''' Integer
    ''' </returns>
    Public Shared Function InsertWithAccountsLink(entityID As Long, accountsLinkID As Long, linkType As String) As Long
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.EntityAccountsData.qryMMSEntityAccountsLink_InsertWithAccountsLink(entityID, accountsLinkID, linkType, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' Same contract as Insert: the key from "keycolumn", or 0 when no row is returned.
        If ServicesUtility.DataSetHasRows(ds) Then
            Return CType(ds.Tables(0).Rows(0)("keycolumn"), Long)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Gets the MMS Entity Accounts Link by EntityID and AccountsLinkID.
    ''' This function checks that a Business Object DataSet has rows
    ''' before returning a DataSet
    ''' </summary>
    ''' <param name="entityID">Unique identifier for each Entity.</param>
    ''' <param name="accountsLinkID">Unique identifier for each accounts package.</param>
    ''' <returns>
    ''' A Business Object DataSet containing rows of table
    ''' MMSEntityAccountsLink.
    ''' or nothing if a DataSet does not contain any rows.
    ''' </returns>
    Public Shared Function GetDirectDebitByEntityIDAccountsLinkID(entityID As Long, accountsLinkID As Long) As DataSet

        Dim ds As DataSet = Nothing

        Try
            ds = Brinofen.Data.EntityAccountsData.qryMMSEntityAccountsLink_GetDirectDebitByEntityIDAccountsLinkID(entityID, accountsLinkID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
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
    ''' Get a row by ID
    ''' </summary>
    ''' <param name="id"></param>
    ''' <returns>
    ''' A Business Object DataSet containing rows of table
    ''' MMSEntityAccountsLink.
    ''' or nothing if a DataSet does not contain any rows.
    ''' </returns>
    Public Shared Function GetByID(id As Long) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.EntityAccountsData.qryMMSEntityAccountsLink_GetByID(id, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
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
    ''' Update the MMS Entity Accounts Link with the DataSet passed to this function.
    ''' </summary>
    ''' <param name="id">Unique identifier for each Entity Accounts link for the row to be updated.</param>
    ''' <param name="ds">DataSet containing the changes to be made to table MMSEntityAccountsLink.</param>
    ''' <returns>
    ''' The number of rows updated.
    ''' </returns>
    Public Shared Function UpdateByID(id As Long, ds As DataSet) As Integer
        ' -1 is kept only when the policy swallowed an error, which sets it apart from a real
        ' count of 0 rows updated.
        Dim intResult As Integer = -1

        Try
            ' Uses the same table name "table0" that GetByID loads its DataSet with, so a DataSet
            ' read by GetByID can be passed back here after editing.
            intResult = Brinofen.Data.EntityAccountsData.Update_qryMMSEntityAccountsLink_GetByID(id, ds, "table0", Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return intResult

    End Function

    ''' <summary>
    ''' Inserts a new row into the MMS Entity Accounts
    ''' </summary>
    ''' <param name="entityID">Unique identifier for each Entity for the row to be inserted.</param>
    ''' <param name="accSystemID">Unique identifier for each Account Link Systems.</param>
    Public Shared Sub InsertEntityAcc(entityID As Long, accSystemID As Long)
        ' This is a Sub, so callers learn of a failed insert only when the policy rethrows.
        Try
            Brinofen.Data.Core.Administration.AccountsLinkRepository.qryMMSEntityAcc_Insert(entityID, accSystemID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Every argument is passed straight through in the same order. All account and class arguments
    ''' are Strings, so a reordering here or in qryMMSEntityAcc_Update would still compile and would
    ''' write values to the wrong fields.
    ''' </summary>
    Public Shared Function UpdateEntityAcc(id As Long, salesACC As String, accountsReceivableACC As String, purchasesACC As String, gSTPayableACC As String, accountsPayableACC As String, taxClass As String, taxFreeClass As String, salesAccClass As String, accountsReceivableAccClass As String, purchasesAccClass As String, gSTPayableAccClass As String, accountsPayableAccClass As String, salesTaxClass As String) As Integer
        ' -1 is returned only when the policy swallowed an error. Otherwise the repository result
        ' is returned unchanged.
        Dim result As Integer = -1
        Try
            result = Brinofen.Data.Core.Administration.AccountsLinkRepository.qryMMSEntityAcc_Update(id, salesACC, accountsReceivableACC, purchasesACC, gSTPayableACC, accountsPayableACC, taxClass, taxFreeClass, salesAccClass, accountsReceivableAccClass, purchasesAccClass, gSTPayableAccClass, accountsPayableAccClass, salesTaxClass)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' The sale, purchase, liability, asset, expense and full list methods below share one
    ''' contract: entity and accounting system IDs in, and Nothing back when there are no rows.
    ''' </summary>
    Public Shared Function EntityAccSystemAccCode_ListSaleByAccSystemID(entityID As Long, accSystemID As Long) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.Core.Administration.AccountsLinkRepository.qryMMSEntityAccSystemAccCode_ListSaleByAccSystemID(entityID, accSystemID)
        Catch ex As Exception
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

    Public Shared Function EntityAccSystemAccCode_ListPurchaseByAccSystemID(entityID As Long, accSystemID As Long) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.Core.Administration.AccountsLinkRepository.qryMMSEntityAccSystemAccCode_ListPurchaseByAccSystemID(entityID, accSystemID)
        Catch ex As Exception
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

    Public Shared Function EntityAccSystemAccCode_ListLiabilityByAccSystemID(entityID As Long, accSystemID As Long) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.Core.Administration.AccountsLinkRepository.qryMMSEntityAccSystemAccCode_ListLiabilityByAccSystemID(entityID, accSystemID)
        Catch ex As Exception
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

    Public Shared Function EntityAccSystemAccCode_ListAssetByAccSystemID(entityID As Long, accSystemID As Long) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.Core.Administration.AccountsLinkRepository.qryMMSEntityAccSystemAccCode_ListAssetByAccSystemID(entityID, accSystemID)
        Catch ex As Exception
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
    ''' id is passed to the repository as the accounting system ID. No entity ID is involved in this
    ''' lookup.
    ''' </summary>
    Public Shared Function AccountSystemTaxClass_ListByAccSystemID(id As Long) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.Core.Administration.AccountsLinkRepository.AccSystemTaxClass_ListByAccSystemID(id)
        Catch ex As Exception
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

    Public Shared Function EntityAccSystemAccCode_ListByAccSystemID(entityID As Long, accSystemID As Long) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.Core.Administration.AccountsLinkRepository.qryMMSEntityAccSystemAccCode_ListByAccSystemID(entityID, accSystemID)
        Catch ex As Exception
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
    ''' The ForDDL variants call their own repository queries rather than the plain list queries, so
    ''' their rows are not guaranteed to match EntityAccSystemAccCode_ListPurchaseByAccSystemID.
    ''' </summary>
    Public Shared Function EntityAccSystemAccCode_ListPurchaseByAccSystemIDForDDL(entityID As Long, accSystemID As Long) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.Core.Administration.AccountsLinkRepository.qryMMSEntityAccSystemAccCode_ListPurchaseByAccSystemIDForDDL(entityID, accSystemID)
        Catch ex As Exception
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

    Public Shared Function EntityAccSystemAccCode_ListExpenseByAccSystemIDForDDL(entityID As Long, accSystemID As Long) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.Core.Administration.AccountsLinkRepository.qryMMSEntityAccSystemAccCode_ListExpenseByAccSystemIDForDDL(entityID, accSystemID)
        Catch ex As Exception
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

    Public Shared Function EntityAccSystemAccCode_GetByID(id As Long) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.Core.Administration.AccountsLinkRepository.qryMMSEntityAccSystemAccCode_GetByID(id)
        Catch ex As Exception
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
    ''' accCode is a String and accNumber is a Long. Both are passed as given, with no check here
    ''' for empty codes or for duplicates.
    ''' </summary>
    Public Shared Function InsertEntityAccSystemAccCode(entityID As Long, accSystemID As Long, accCode As String, accNumber As Long, accCategory As String, accClass As String) As Integer
        ' -1 is returned only when the policy swallowed an error.
        Dim result As Integer = -1
        Try
            result = Brinofen.Data.Core.Administration.AccountsLinkRepository.qryMMSEntityAccSystemAccCode_Insert(entityID, accSystemID, accCode, accNumber, accCategory, accClass)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function UpdateEntityAccSystemAccCode(entityAccSystemAccCodeID As Long, accCode As String, accNumber As Long, accCategory As String, accClass As String) As Integer
        Dim result As Integer = -1
        Try
            result = Brinofen.Data.Core.Administration.AccountsLinkRepository.qryMMSEntityAccSystemAccCode_Update(entityAccSystemAccCodeID, accCode, accNumber, accCategory, accClass)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' id is the EntityAccSystemAccCode row ID. The result is the repository's value, or -1 if the
    ''' policy swallowed an error.
    ''' </summary>
    Public Shared Function DeleteEntityAccSystemAccCode(id As Long) As Integer
        Dim result As Integer = -1
        Try
            result = Brinofen.Data.Core.Administration.AccountsLinkRepository.EntityAccSystemAccCode_Delete(id)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Only the entity and accounting system IDs are passed; the default codes are chosen by the
    ''' repository query.
    ''' </summary>
    Public Shared Function EntityAccSystemAccCode_InsertDefault(entityId As Long, accSystemID As Long) As Integer
        Dim result As Integer = -1
        Try
            result = Brinofen.Data.Core.Administration.AccountsLinkRepository.qryMMSEntityAccSystemAccCode_InsertDefault(entityId, accSystemID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

End Class

''' <summary>
''' MMSEntityAcc Data Service Class
''' </summary>
Public Class EntityAccService

    ''' <summary>
    ''' Returns a single DataRow rather than a DataSet, and Nothing when there is no match or an
    ''' error was swallowed.
    ''' </summary>
    Public Shared Function GetByEntityIDAccSystemID(entityID As Long, accSystemID As Long) As DataRow
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.EntityAccountsData.qryMMSEntityAcc_GetByEntityIDAccSystemID(entityID, accSystemID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(ds) Then
            ' Only the first row is returned even when more than one row matches the entity and
            ' system pair.
            Return ServicesUtility.GetFirstRow(ds)
        Else
            Return Nothing
        End If
    End Function

End Class

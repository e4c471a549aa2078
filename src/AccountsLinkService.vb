' These are service wrappers over the AccountsLink data calls, returning DataSets, a single
' entity, a new key or a delete result. Each data call runs inside a Try whose exceptions go to
' the Enterprise Library "Service Policy". When the policy does not ask for a rethrow, the error
' is swallowed and the method falls through to its empty result (Nothing, 0 or -1). Only the type
' list and the single-link lookup go through ServiceCache, both under the empty-string key. The
' other methods read or write the database on every call.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

Imports System.Data
Imports System.Data.SqlClient

Public Class AccountsLinkService

    ''' <summary>
    ''' Returns the cached type list when present; otherwise it queries the database and caches a
    ''' valid result before returning it. An invalid result is returned as Nothing and is not
    ''' cached.
    ''' </summary>
    Public Shared Function ListAllTypes() As DataSet
        ' The cache read sits outside the Try, so errors here bypass the exception policy.
        Dim ds As DataSet = Brinofen.Services.ServiceCache.GetBankAccounts("")
        Try
            'Exit if a value was found in the cache
            If ds IsNot Nothing Then Return ds
            'If was not found in the cache, get it from the db
            ds = Brinofen.Data.AccountsLinkData.qryRENVATECAccountsLink_ListAllTypes("table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            ' HandleException returning True means the policy wants the exception propagated; the
            ' bare Throw keeps the original stack trace.
            If (Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        If Brinofen.Services.ServicesUtility.DataSetValid(ds) Then
            'Add the data to the cache
            Brinofen.Services.ServiceCache.InsertBankAccounts(ds, Nothing, System.Web.Caching.Cache.NoAbsoluteExpiration, TimeSpan.FromMinutes(60), "")
            'Return the data
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the link with this ID, or Nothing when no row is found or an exception is swallowed
    ''' by the policy.
    ''' </summary>
    Public Shared Function GetByAccountsLinkID(id As Int64) As AccountsLink
        Dim returnValue As AccountsLink = Nothing

        ' The cache holds one AccountsLink under a single key regardless of ID. A hit counts only
        ' when the cached link's ID equals the requested one; any other ID goes to the database.
        Dim cachedEntity As AccountsLink = Brinofen.Services.ServiceCache.GetAccountsLink("")

        If cachedEntity IsNot Nothing AndAlso cachedEntity.AccountsLinkID = id Then
            Return cachedEntity
        Else

            Try
                Using reader As IDataReader = Brinofen.Data.AccountsLinkData.qryRENVATECAccountsLink_GetByAccountsLinkID_Reader(id, Nothing)
                    ' Only the first row is used; any further rows are ignored.
                    If reader.Read() Then
                        returnValue = New AccountsLink(reader, True)
                        ' The entry gets an absolute expiry five minutes from now, and
                        ' NotRemovable priority keeps the cache from evicting it early under
                        ' memory pressure.
                        Brinofen.Services.ServiceCache.AddAccountsLink(returnValue, Nothing, DateTime.Now.AddMinutes(5), Nothing, System.Web.Caching.CacheItemPriority.NotRemovable, Nothing, "")
                    End If
                End Using

            Catch ex As Exception
                If (Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                    Throw
                End If
            End Try

            Return returnValue
        End If

    End Function
    ''' <summary>
    ''' Returns the direct-debit total data for the ID without caching, or Nothing when the result
    ''' is not a valid DataSet.
    ''' </summary>
    Public Shared Function GetFromTransactionDirectDebitTotal(id As Int64) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.AccountsLinkData.qryRENVATECAccountsLink_GetFromTransactionDirectDebitTotal(id, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If (Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        If Brinofen.Services.ServicesUtility.DataSetValid(ds) Then
            'Return the data
            Return ds
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Reads through the Core.Administration repository rather than AccountsLinkData, and is never
    ''' cached.
    ''' </summary>
    Public Shared Function ListAllAccountsLink() As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = Brinofen.Data.Core.Administration.AccountsLinkRepository.AccountsLink_ListAll()
        Catch ex As Exception
            If (Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try

        If Brinofen.Services.ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Looks up the same record as GetByAccountsLinkID, but returns the raw DataSet from the
    ''' repository and skips the cache.
    ''' </summary>
    Public Shared Function AccountsLinkGetByAccountsLinkID(id As Int64) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = Brinofen.Data.Core.Administration.AccountsLinkRepository.qryRENVATECAccountsLink_GetByAccountsLinkID(id)
        Catch ex As Exception
            If (Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        If Brinofen.Services.ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Inserts a link with the bank and ACH fields passed straight through, and returns the new
    ''' record's key.
    ''' </summary>
    Public Shared Function InsertAccountsLink(linkType As String, _
                                               financialInstitution As String, _
                                               userName As String, userID As String, _
                                               descriptionType As String, bSBNumber As String, _
                                               bankAccountNumber As String, _
                                               indicatorType As String, _
                                               transactionCode As String, _
                                               bankAccountTitle As String, _
                                               lodgementReference As String, _
                                               traceReference As String, _
                                               remitterName As String, _
                                               directDebitSystem As String, _
                                               aCH_ImmedDest As String, aCH_ImmedDestName As String, _
                                               aCH_ImmedOrig As String, _
                                               aCH_CompanyID As String, _
                                               aCH_ODFI As String) As Int64

        Dim ds As DataSet = Nothing
        Dim accountsLinkKey As Int64

        Try
            ds = Brinofen.Data.Core.Administration.AccountsLinkRepository.qryRENVATECAccountsLink_Insert_ACH(linkType, _
                                                                                                  financialInstitution, _
                                                                                                  userName, userID, _
                                                                                                  descriptionType, bSBNumber, _
                                                                                                  bankAccountNumber, _
                                                                                                  indicatorType, _
                                                                                                  transactionCode, _
                                                                                                  bankAccountTitle, _
                                                                                                  lodgementReference, _
                                                                                                  traceReference, _
                                                                                                  remitterName, _
                                                                                                  directDebitSystem, _
                                                                                                  aCH_ImmedDest, aCH_ImmedDestName, _
                                                                                                  aCH_ImmedOrig, _
                                                                                                  aCH_CompanyID, _
                                                                                                  aCH_ODFI)
        Catch ex As Exception
            If (Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        ' The key is read from column "KeyColumn" of the first row of the first table. A result
        ' with no rows yields 0, meaning no key came back.
        If Brinofen.Services.ServicesUtility.DataSetHasRows(ds) Then
            ' CLng runs outside the Try, so a non-numeric or DBNull key throws directly to the
            ' caller.
            accountsLinkKey = CLng(ds.Tables(0).Rows(0).Item("KeyColumn"))
        Else
            accountsLinkKey = 0
        End If

        Return accountsLinkKey

    End Function

    ''' <summary>
    ''' Returns whatever the repository delete reports. The value stays at -1 only if the call threw
    ''' and the policy swallowed the exception.
    ''' </summary>
    Public Shared Function DeleteAccountsLink(accountLinkID As Int64) As Int32

        Dim Failure As Int32 = -1

        Try
            Failure = Brinofen.Data.Core.Administration.AccountsLinkRepository.AccountsLink_Delete(accountLinkID)
        Catch ex As Exception
            If (Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return Failure

    End Function

    ''' <summary>
    ''' Fetches the entity's account rows for one accounting system through the repository's
    ''' ...ForDDL query, returning Nothing when the result is not a valid DataSet.
    ''' </summary>
    Public Shared Function GetByEntityIDAccSystemID(entityID As Int64, accSystemID As Int64) As DataSet
        Dim result As DataSet = Nothing
        Try
            result = Brinofen.Data.Core.Administration.AccountsLinkRepository.qryRENVATECEntityAcc_GetByEntityIDAccSystemIDForDDL(entityID, accSystemID)
        Catch ex As Exception
            If (Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If Brinofen.Services.ServicesUtility.DataSetValid(result) Then
            Return result
        Else
            Return Nothing
        End If
    End Function


End Class

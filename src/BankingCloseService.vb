' Reads and writes banking-close records for an entity and day, calling BankingData queries
' directly for each operation. Single-record reads open a data reader and build a BankingClose
' from the first row only, returning Nothing when no row comes back. The two save methods write
' first and, only when the data layer reports a positive result, record audit entries comparing
' the old and new records, so callers must pass the record as it was before editing. Each data
' call sits inside the "Service Policy" exception policy, which either rethrows or lets the method
' fall back to its default value. BankingCloseServiceWrapper exposes part of this through
' IBankingCloseService, turning the BusinessUser into an AuditActionOriginator.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AuditItem
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces
Imports System.Data.SqlClient
Public Class BankingCloseService

    ''' <summary>
    ''' Returns the data layer's integer as is; the initial -1 remains only when the call throws and
    ''' the policy does not ask for a rethrow.
    ''' </summary>
    Public Shared Function Update(ByVal depositPMActual As Double, ByVal bankingDate As Date, ByVal entityId As Int64) As Integer
        Dim result As Integer = -1
        Try
            'IMPORTANT
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)
            result = Brinofen.Data.BankingData.qryRENVATECBankingClose_Update(depositPMActual, bankingDate, entityId, Nothing, 0, False)

        Catch ex As Exception
            ' HandleException returns True when the configured policy wants the exception
            ' rethrown; otherwise it is absorbed here and the method carries on to return its
            ' default.
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function


    ''' <summary>
    ''' Saves only the comments, keyed by BankingCloseID. The audit step runs for any positive
    ''' result, while the Boolean returned is True only when the data layer returns exactly 1; a
    ''' result of 2 is audited but reported as False.
    ''' </summary>
    Public Shared Function SaveDraft(ByVal bankingClose As BusinessObjects.BankingClose, ByVal actionOriginator As AuditActionOriginator, ByVal oldBankingClose As BankingClose) As Boolean
        Dim result As Integer = -1
        ' This lookup sits outside the Try block, so an exception from it reaches the caller
        ' directly instead of going through the exception policy.
        Dim localTime As Date = EntityService.GetLocalEntityTime(bankingClose.EntityID)
        Dim description As String
        Try
            'IMPORTANT
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)
            With bankingClose
                result = BankingData.qryRENVATECBankingClose_SaveDraft(.BankingCloseID, _
                                                                    .Comments, _
                                                                    Nothing, _
                                                                    0, _
                                                                    False _
                                                                  )
            End With

            'generate the audit event
            If result > 0 Then
                With bankingClose
                    ' The audit step has its own handler, so a failure while auditing that the
                    ' policy absorbs leaves the already-saved draft in place and the return value
                    ' still reflects the save.
                    Try

                        description = String.Format("Banking Close Draft Saved. Banking Close ID - {0}, Banking Date {1}", _
                                                     .BankingCloseID, .BankingDate)
                        ' The item returned here is not kept; the call below is what records the
                        ' event together with the old and new field values.
                        AuditService.GetStandardAuditItem(AuditCategory.Entity, AuditEvent.RENVATECBankingUpdate, "Banking Updated", description, .EntityID, Nothing)
                        'add a copy BankingUpdate to insert both the old and new bankingClose values into the database 
                        AuditService.AuditBankingAction(AuditEvent.RENVATECBankingUpdate, _
                                             description, actionOriginator, .EntityID, _
                                             AuditService.GenerateAuditBankingCloseDetailsForUpdate(oldBankingClose, _
                                                                                     bankingClose))

                    Catch ex As Exception
                        If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                            Throw
                        End If
                    End Try
                End With
            End If

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result = 1
    End Function

    ''' <summary>
    ''' Writes every cash and count field, the authorising user name, comments and the entity's
    ''' local time in one call, and returns the raw data-layer integer rather than a Boolean.
    ''' </summary>
    Public Shared Function SaveAndAuthorise(ByVal bankingClose As BusinessObjects.BankingClose, ByVal actionOriginator As AuditActionOriginator, ByVal oldBankingClose As BankingClose) As Integer

        Dim result As Integer = -1
        ' Fetched before the Try block: the local entity time is stored with the authorisation,
        ' and a failure here bypasses the exception policy.
        Dim localTime As Date = EntityService.GetLocalEntityTime(bankingClose.EntityID)
        Dim description As String
        Try
            'IMPORTANT
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)
            With bankingClose

                ' Arguments are positional, so their order must match the data layer's parameter
                ' order exactly when fields are added or removed.
                result = BankingData.qryRENVATECBankingClose_SaveAndAuthorise(.Eftpos, _
                    .Withhold, _
                    .Rebank, _
                    .PettyCash, _
                    .SpecialDeposits, _
                    .Vouchers, _
                    .Cheques, _
                    .Catering, _
                    .CashOut, _
                    .VoucherCheques, _
                    .GiftCertificateSold, _
                    .GiftCertificateRedeemed, _
                    .CashVariance, _
                    .BankingCloseID, _
                    .AuthorisedByUsername, _
                    .Comments, _
                    .CashupDeposit, _
                    .CashupPreviousDeposit, _
                    .LoyaltyCard, _
                    .NonSales, _
                    .PaidIn, _
                    .EntityID, _
                    localTime, _
                    Nothing, _
                    0, _
                    False)

            End With
            'generate the audit event
            If result > 0 Then
                With bankingClose
                    Try

                        ' Unlike the draft audit text, this description also names the authorising
                        ' manager.
                        description = String.Format("Banking Updated. Banking Close ID - {0}, Banking Date {1}, Manager - {2}.", _
                                                     .BankingCloseID, .BankingDate, .AuthorisedByUsername)
                        AuditService.GetStandardAuditItem(AuditCategory.Entity, AuditEvent.RENVATECBankingUpdate, "Banking Updated", description, .EntityID, Nothing)
                        'add a copy BankingUpdate to insert both the old and new bankingClose values into the database 
                        AuditService.AuditBankingAction(AuditEvent.RENVATECBankingUpdate, _
                                             description, actionOriginator, .EntityID, _
                                             AuditService.GenerateAuditBankingCloseDetailsForUpdate(oldBankingClose, _
                                                                                     bankingClose))

                    Catch ex As Exception
                        If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                            Throw
                        End If
                    End Try
                End With
            End If
            ' Runs after the save whatever the result was, so the next lookup of this entity is
            ' not served from the cache; it is skipped only when an earlier step throws.
            EntityService.RemoveEntityFromCache(bankingClose.EntityID)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Builds a BankingClose from the first row the query returns; further rows are ignored, and no
    ''' row or an absorbed exception gives Nothing.
    ''' </summary>
    Public Shared Function SelectAndUpdate(ByVal entityId As Int64, ByVal selectedDate As Date) As BankingClose
        Dim bankingClose As BankingClose = Nothing
        Try
            'IMPORTANT
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)
            Using dr As IDataReader = Brinofen.Data.BankingData.qryRENVATECBankingClose_SelectAndUpdate_Reader(entityId, selectedDate, Nothing)
                If dr.Read Then
                    bankingClose = New BankingClose(dr)
                End If
            End Using

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return bankingClose

    End Function

    ''' <summary>
    ''' Date, entity id and close id are all sent to the query, with useBusinessDayLogic defaulting
    ''' to False; which of them decides the row is left to the query.
    ''' </summary>
    Public Shared Function GetBankingCloseByBankingDateEntityIDorBankingCloseID(ByVal bankingDate As Date, ByVal entityId As Long, ByVal bankingCloseId As Long, Optional ByVal useBusinessDayLogic As Boolean = False) As BankingClose
        Dim bankingClose As BankingClose = Nothing
        Try
            'IMPORTANT
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)

            Using dr As IDataReader = Brinofen.Data.BankingData.qryRENVATECBankingClose_Select_Reader(bankingDate, entityId, bankingCloseId, useBusinessDayLogic, Nothing)
                If dr.Read Then
                    bankingClose = New BankingClose(dr)
                End If
            End Using

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return bankingClose
    End Function

    ''' <summary>
    ''' The optional transaction lets a caller read within a transaction it already holds, as
    ''' IsBankingCloseAuthorised passes through.
    ''' </summary>
    Public Shared Function GetBankingCloseByBankingDate(ByVal bankingDate As Date, ByVal entityId As Int64, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As BankingClose
        Dim bankingClose As BankingClose = Nothing
        Try
            'IMPORTANT
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)

            Using dr As IDataReader = Brinofen.Data.BankingData.qryRENVATECBankingClose_SelectByBankingDate_Reader(bankingDate, entityId, transaction)
                If dr.Read Then
                    bankingClose = New BankingClose(dr)
                End If
            End Using

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return bankingClose
    End Function


    ''' <summary>
    ''' A missing record counts as not authorised, so False means either no close for that date or
    ''' one not yet authorised. An exception absorbed by the lookup also ends up as False.
    ''' </summary>
    Public Shared Function IsBankingCloseAuthorised(ByVal bankingDate As Date, ByVal entityId As Int64, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        Dim isAuthorised As Boolean = False

        Dim bankingClose As BankingClose = BankingCloseService.GetBankingCloseByBankingDate(bankingDate, entityId, transaction)
        If bankingClose IsNot Nothing Then
            isAuthorised = bankingClose.Authorised
        End If

        Return isAuthorised

    End Function

    ''' <summary>
    ''' Picks a configured colour string from the sign of the variance and its size against the
    ''' entity's MaximumVarianceHO. With a limit of 50, a variance of 20 gives the yellow value, -20
    ''' orange, 50 or -75 red, and 0 green. A magnitude equal to the limit already counts as red
    ''' because both tests use strict less-than.
    ''' </summary>
    Public Shared Function GetVarianceColorStringForVariance(ByVal variance As Decimal, ByVal entityId As Long) As String
        Dim varianceString As String
        ' The limit is read as a whole number and compared with a Decimal variance, so with a
        ' limit of 50 a variance of 49.99 is still below it.
        Dim maximumVarianceHO As Long = ConfigurationService.GetConfigurationLong(Configuration.ConfigurationKey.MaximumVarianceHO, entityId)


        If variance > 0 Then
            'yellowlight + value < maximum variance,              yellow
            If variance < maximumVarianceHO Then
                varianceString = ConfigurationService.GetConfigurationString(Configuration.ConfigurationKey.VarianceYellow, entityId)
            Else
                'yellowlight + value > maximum variance , red
                varianceString = ConfigurationService.GetConfigurationString(Configuration.ConfigurationKey.VarianceRed, entityId)
            End If
        ElseIf variance < 0 Then
            'redlight + value > -maximum variance , orange
            If (Math.Abs(variance) < maximumVarianceHO) Then
                varianceString = ConfigurationService.GetConfigurationString(Configuration.ConfigurationKey.VarianceOrange, entityId)
            Else
                'redlight + value < -maximum variance , red
                varianceString = ConfigurationService.GetConfigurationString(Configuration.ConfigurationKey.VarianceRed, entityId)
            End If
        Else
            'any variance = 0 , green
            varianceString = ConfigurationService.GetConfigurationString(Configuration.ConfigurationKey.VarianceGreen, entityId)
        End If
        Return varianceString

    End Function

    ''' <summary>
    ''' Unlike the single-record reads, the whole reader is given to BankingCloseList to build the
    ''' list; Nothing is returned only when an exception is absorbed.
    ''' </summary>
    Public Shared Function ListBankingCloseByBusinessDateRange(ByVal entityId As Int64, ByVal startDate As Date, ByVal endDate As Date) As BankingCloseList
        Dim bankingCloseList As BankingCloseList = Nothing
        Try
            'IMPORTANT
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)
            Using dr As IDataReader = Brinofen.Data.BankingData.qryRENVATECBankingClose_ListByBusinessDateRange_Reader(entityId, startDate, endDate, Nothing)
                bankingCloseList = New BankingCloseList(dr)
            End Using

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return bankingCloseList

    End Function

End Class
''' <summary>
''' Instance adapter for IBankingCloseService; each member forwards to the matching shared
''' BankingCloseService method.
''' </summary>
Public Class BankingCloseServiceWrapper
    Implements IBankingCloseService
    Public Function ListBankingCloseByBusinessDateRange(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date) As Brinofen.BusinessObjects.BankingCloseList Implements IBankingCloseService.ListBankingCloseByBusinessDateRange

        Return BankingCloseService.ListBankingCloseByBusinessDateRange(entityId, startDate, endDate)

    End Function

    Public Function GetBankingCloseByBankingDate(ByVal bankingDate As Date, ByVal entityId As Long) As Brinofen.BusinessObjects.BankingClose Implements IBankingCloseService.GetBankingCloseByBankingDate

        ' Passes Nothing for the transaction, so reads through the interface never join a caller's
        ' transaction.
        Return BankingCloseService.GetBankingCloseByBankingDate(bankingDate, entityId, Nothing)

    End Function

    Public Function SaveAndAuthorise(ByVal bankingClose As Brinofen.BusinessObjects.BankingClose, ByVal actionOriginator As Brinofen.BusinessObjects.BusinessUser, ByVal oldBankingClose As BusinessObjects.BankingClose) As Integer Implements IBankingCloseService.SaveAndAuthorise

        ' A new AuditActionOriginator is built from the BusinessUser on each call because the
        ' shared save methods take that type for their audit entries.
        Return BankingCloseService.SaveAndAuthorise(bankingClose, New AuditActionOriginator(actionOriginator), oldBankingClose)

    End Function

    Public Function GetVarianceColorStringForVariance(ByVal variance As Decimal, ByVal entityId As Long) As String Implements IBankingCloseService.GetVarianceColorStringForVariance
        Return BankingCloseService.GetVarianceColorStringForVariance(variance, entityId)
    End Function

    Public Function SaveDraft(ByVal bankingClose As Brinofen.BusinessObjects.BankingClose, ByVal actionOriginator As Brinofen.BusinessObjects.BusinessUser, ByVal oldBankingClose As Brinofen.BusinessObjects.BankingClose) As Boolean Implements IBankingCloseService.SaveDraft

        Return BankingCloseService.SaveDraft(bankingClose, New AuditActionOriginator(actionOriginator), oldBankingClose)

    End Function
End Class

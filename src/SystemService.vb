' Wraps the SystemData queries for the system settings record, the report data sets, the
' password-expiry setting and sales data deletion, and adds error handling, caching and auditing
' around them. Most methods make one query call inside a Try, pass any exception to the Enterprise
' Library "Service Policy", and rethrow only when the policy asks; otherwise they return a default
' of -1 for row counts and Nothing for objects and data sets. Overloads without a transaction
' argument forward Nothing as the transaction. The nested wrapper serves ISystemService callers by
' forwarding to the shared methods. GetDatabaseName keeps the name in ServiceCache, and
' DeleteSalesData writes an audit entry once rows are removed.
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Every member outside the nested wrapper is Shared, so interface-based callers reach the same
''' logic through SystemServiceWrapper instances.
''' </summary>
Public Class SystemService    

#Region "Shared Members"

    ''' <summary>
    ''' The SystemServiceWrapper is the interface facing part of this Service Component.
    ''' It is the surface that client applications will program to.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class SystemServiceWrapper
        Implements ISystemService

#Region "Implementation of ISystemService"


        ''' <summary>
        ''' Get database name 
        ''' </summary>
        ''' <returns>database name</returns>
        ''' <remarks></remarks>
        Public Function GetDatabaseName() As String Implements ISystemService.GetDatabaseName

            ' Forwards to the shared method, so wrapper callers read the same cached name as every
            ' other caller.
            Return SystemService.GetDatabaseName()

        End Function

        ''' <summary>
        ''' Get RENVATECSystem business object.
        ''' </summary>
        ''' <returns>RENVATECSystem business obect</returns>
        ''' <remarks></remarks>
        Public Function [Get]() As MxSystem Implements ISystemService.Get

            ' Returns Nothing when no row exists or when the policy swallows an exception, so
            ' callers must check before use.
            Return SystemService.Get()

        End Function
#End Region

    End Class


    ''' <summary>
    ''' Delete all systems.  This is really just here for testing purposes before Production goes live
    ''' </summary>
    ''' <returns>number of system deleted</returns>
    ''' <remarks></remarks>
    Public Shared Function DeleteAll() As Integer

        ' Passes Nothing as the transaction, so the delete is not enlisted in any caller
        ' transaction.
        Return DeleteAll(Nothing)

    End Function

    ''' <summary>
    ''' Delete all systems.  This is really just here for testing purposes before Production goes live
    ''' </summary>
    ''' <param name="transaction">the transaction to run in</param>
    ''' <returns>number of systems deleted</returns>
    ''' <remarks></remarks>
    Public Shared Function DeleteAll(ByVal transaction As SqlClient.SqlTransaction) As Integer

        ' If the query throws and the policy does not rethrow, -1 is returned, which keeps a
        ' failure distinct from a real count of zero.
        Dim rowsAffected As Integer = -1

        Try

            rowsAffected = SystemData.qryRENVATECSystem_Delete_All(transaction)

        Catch ex As Exception
            ' HandleException returns True when the policy's post-handling action calls for a
            ' rethrow; the bare Throw keeps the original stack trace.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected

    End Function

    ''' <summary>
    ''' Get RENVATECSystem business object.
    ''' </summary>
    ''' <returns>RENVATECSystem business obect</returns>
    ''' <remarks></remarks>
    Public Shared Function [Get]() As MxSystem

        Dim mxSystem As MxSystem = Nothing
        Dim reader As IDataReader = Nothing

        Try

            ' Runs without a transaction, and only the first row is read below; any further rows
            ' are ignored.
            reader = SystemData.qryRENVATECSystem_Get_Reader(Nothing)

            ' An empty result leaves mxSystem as Nothing.
            If (reader.Read) Then
                ' The constructor reads every field, so the reader is disposed in Finally.
                mxSystem = New MxSystem(reader, True)
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        Finally
            ' The reader is still Nothing when the query call itself threw, so this check avoids a
            ' second exception inside Finally.
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
        End Try

        Return mxSystem

    End Function

    ''' <summary>
    ''' Insert system from RENVATECSystem business object
    ''' </summary>
    ''' <param name="mxSystem"></param>
    ''' <returns>number of rows inserted</returns>
    ''' <remarks></remarks>
    Public Shared Function Insert(ByVal mxSystem As MxSystem) As Integer

        ' Passes Nothing as the transaction, so the insert is not enlisted in any caller
        ' transaction.
        Return Insert(mxSystem, Nothing)

    End Function

    ''' <summary>
    ''' Insert system from RENVATECSystem business object
    ''' </summary>
    ''' <param name="mxSystem"></param>
    ''' <param name="transaction">the transaction to use</param>
    ''' <returns>number of rows inserted</returns>
    ''' <remarks></remarks>
    Public shared Function Insert( _
    ByVal mxSystem As MxSystem, _
    ByVal transaction As SqlClient.SqlTransaction) As Integer

        ' Stays -1 when an exception is swallowed by the policy.
        Dim rowsAffected As Integer = -1

        Try

            ' A Nothing mxSystem fails on the first member access, and that exception goes through
            ' the same policy handling as a query failure.
            With mxSystem

                ' The arguments are matched by position, so their order must follow the query's
                ' parameter list; if two neighbouring arguments share a type, swapping them still
                ' compiles but stores the values in the wrong columns.
                rowsAffected = SystemData.qryRENVATECSystem_Insert( _
                    .CurrentFiscalYear, _
                    .CurrentPeriodDetailNum, _
                    .CurrentStartDate, _
                    .CurrentEndDate, _
                    .CurrentPeriodNo, _
                    .TaxCode, _
                    .CurrencyConversionRate, _
                    .PurchasingEntityID, _
                    .StocktakeInventoryUpdateAll, _
                    .PolledItemSales_IncludeGST, _
                    .SystemCurrencyID, _
                    .AccSystemID, _
                    .TimeZoneOffsetHours, _
                    .LanguageId, _
                    .LongDateFormat, _
                    .ShortDateFormat, _
                    .CultureID, _
                    .SystemID, _
                    transaction)

            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return rowsAffected

    End Function


    ''' <summary>
    ''' Fetches the report for one entity over a date range, and returns Nothing rather than a data
    ''' set that fails the validity check.
    ''' </summary>
    Public Shared Function TheoreticalGPByItemStore_ByDate_PerEntity(ByVal entityID As Long, ByVal startDate As DateTime, ByVal endDate As DateTime) As DataSet

        Dim dataSet As DataSet = Nothing

        Try

            dataSet = SystemData.qryRENVATECSystem_TheoreticalGPByItemStore_ByDate_PerEntity(entityID, startDate, endDate)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' The check also runs after a swallowed exception, when dataSet is still Nothing, so
        ' callers see Nothing in both cases.
        If ServicesUtility.DataSetValid(dataSet) Then
            Return dataSet
        Else
            Return Nothing
        End If

    End Function


    ''' <summary>
    ''' Same pattern as the date-range version, but selects by fiscal year (passed as a String) and
    ''' period number.
    ''' </summary>
    Public Shared Function TheoreticalGPByItemStore_ByPeriod_PerEntity(ByVal entityID As Long, ByVal fiscalYear As String, ByVal periodNo As Long) As DataSet

        Dim dataSet As DataSet = Nothing

        Try

            dataSet = SystemData.qryRENVATECSystem_TheoreticalGPByItemStore_ByPeriod_PerEntity(entityID, fiscalYear, periodNo)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(dataSet) Then
            Return dataSet
        Else
            Return Nothing
        End If

    End Function


    Public Shared Function GetDatabaseName() As String

        ' get from cache
        Dim databaseName As String = ServiceCache.GetDatabaseName("")

        ' Nothing in the cache means a miss. Only then is the database queried and the name
        ' stored, so later calls skip the query. Unlike the other methods, exceptions here bypass
        ' the Service Policy.
        If (databaseName Is Nothing) Then

            ' The call's return value is discarded, and the value held in databaseName afterwards
            ' is what gets cached and returned.
            SystemData.qryRENVATECSystem_GetDatabaseName(databaseName)

            ' insert into the cache
            ServiceCache.InsertDatabaseName(databaseName)

        End If

        Return databaseName

    End Function

#End Region


#Region "Public Methods"


    ''' <summary>
    ''' Runs without a transaction and returns the query's row count, or -1 when an exception is
    ''' swallowed.
    ''' </summary>
    Public Shared Function UpdatePasswordExpiry( _
    ByVal enforcePasswordExpiry As Boolean, _
    ByVal passwordExpiresAfterDays As Integer) As Integer

        Dim rowsAffected As Integer = -1

        Try
            rowsAffected = SystemData.qryRENVATECSystem_UpdatePasswordExpiry(enforcePasswordExpiry, passwordExpiresAfterDays)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected

    End Function

    ''' <summary>
    ''' Deletes the actual sales data and statistic data based on date range
    ''' </summary>
    ''' <param name="entityId"></param>
    ''' <param name="startDateInclusive"></param>
    ''' <param name="endDateExclusive"></param>
    ''' <param name="deleteSales"></param>
    ''' <param name="deletePettyCash"></param>
    ''' <param name="deleteWaste"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Public Shared Function DeleteSalesData(ByVal entityId As Long, _
                                           ByVal startDateInclusive As DateTime, _
                                           ByVal endDateExclusive As DateTime, _
                                           ByVal deleteSales As Boolean, _
                                           ByVal deletePettyCash As Boolean, _
                                           ByVal deleteWaste As Boolean, _
                                           ByVal reasonCode As String) As Integer

        Dim rowsAffected As Integer = -1

        Try
            ' The delete runs without a transaction, so it is not rolled back if the audit below
            ' fails. In that case the policy handles the audit exception, and the positive count
            ' is still returned if the policy does not rethrow.
            rowsAffected = SystemData.qryRENVATECSystem_DeleteSalesData( _
                entityId, _
                startDateInclusive, _
                endDateExclusive, _
                deleteSales, _
                deletePettyCash, _
                deleteWaste, _
                Nothing)

            ' if any record is deleted, audit the event.
            If rowsAffected > 0 Then

                ' The text records the range, all three category flags and the reason code, so the
                ' audit entry shows exactly what the user asked to delete.
                Dim auditText As String = String.Format("Sales Data Deleted between {0} and {1}. {2}. Reason: {3}", _
                                                        startDateInclusive.ToString("dd-MMM-yyy HH:mm"), _
                                                        endDateExclusive.ToString("dd-MMM-yyy HH:mm"), _
                                                        GetCategoriesToDeleteText(deleteSales, _
                                                                                  deletePettyCash, _
                                                                                  deleteWaste), _
                                                        reasonCode _
                                                        )

                ' Logged under the System category as the SalesDataDeletedByUser event against the
                ' entity whose data was removed.
                AuditService.Audit( _
                    New AuditableItem( _
                     AuditService.GetStandardAuditItem( _
                     AuditItem.AuditCategory.System, _
                     AuditItem.AuditEvent.SalesDataDeletedByUser, _
                     "Sales Data Deleted", _
                     auditText, _
                     entityId _
                     ), _
                     Nothing _
                     ), _
                    False, _
                    Nothing)

            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected

    End Function

    ''' <summary>
    ''' Lists all three flags in a fixed order whatever their values. For example, True, False,
    ''' False gives "DeleteSales = True, DeletePettycash = False, DeleteWaste = False".
    ''' </summary>
    Private Shared Function GetCategoriesToDeleteText(ByVal deleteSales As Boolean, ByVal deletePettyCash As Boolean, ByVal deleteWaste As Boolean) As String

        Dim categoriesToDeleteStr As New StringBuilder

        ' Boolean values format as True or False, and each later part starts with a comma
        ' separator.
        categoriesToDeleteStr.Append(String.Format("DeleteSales = {0}", deleteSales))
        categoriesToDeleteStr.Append(String.Format(", DeletePettycash = {0}", deletePettyCash))
        categoriesToDeleteStr.Append(String.Format(", DeleteWaste = {0}", deleteWaste))

        Return categoriesToDeleteStr.ToString()

    End Function

#End Region
 
End Class

Imports MMS.Utilities
Imports Brinofen.Data
Imports Brinofen.Data.PeriodCloseData
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Core.PeriodClose
Imports Brinofen.Data.Utilities
Imports Brinofen.Data.Generic
Imports Brinofen.Services.Interfaces
Imports System.Web.Caching


''' <summary>
''' Class containing all of the PeriodCloseService functions
''' </summary>
''' -----------------------------------------------------------------------------
''' Project	 : Brinofen.Services
''' Class	 : PeriodCloseService
''' 
''' -----------------------------------------------------------------------------
''' <remarks></remarks>
''' -----------------------------------------------------------------------------

Public Class PeriodCloseService

#Region " Private Readonly Dependencies "

  ''' <summary>
  ''' Configuration source that only the instance methods IsPeriodLockedOrClosed and
  ''' IsTimeInPeriodLockedOrClosed consult; every Shared member ignores it and reads configuration
  ''' through ConfigurationService or a new PeriodCloseConfig instead.
  ''' </summary>
  Private ReadOnly _periodCloseConfig As IPeriodCloseConfig

	''' <summary>
	''' Passes in an object that implements IPeriodCloseConfig
	''' </summary>
	''' <param name="periodCloseConfig"></param>
  Public Sub New(periodCloseConfig As IPeriodCloseConfig)
    ' The reference is stored as given, with no null check, so a Nothing argument surfaces only
    ' later as a failure inside the instance methods.
    _periodCloseConfig = periodCloseConfig
  End Sub

#End Region

#Region "methods"

  ''' <summary>
  ''' Fetches the dependency rows matching both module IDs; each enum value is passed to the query
  ''' as its Integer value.
  ''' </summary>
  Public Shared Function GetMxModuleDependencies(ByVal mxModuleID As MxModule.MXModuleType, ByVal dependentMxModuleID As MxModule.MXModuleType, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As MxModuleDependencyList
    Dim list As MxModuleDependencyList = Nothing

    Try
      ' The list is built while the reader is open, and Using disposes the reader afterwards even
      ' when the constructor throws.
      Using dataReader As IDataReader = qryMMSMXModuleDependency_Get_Reader(CInt(mxModuleID), CInt(dependentMxModuleID), transaction)
        list = New MxModuleDependencyList(dataReader, True)
      End Using

    Catch ex As Exception

      ' The Enterprise Library "Service Policy" decides the outcome: when HandleException returns
      ' True the original exception is rethrown; otherwise it is swallowed and the method returns
      ' Nothing. Every Try block below follows this same rule.
      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    ' Nothing here means either a handled exception or a failure before the list was assigned;
    ' callers must null-check.
    Return list
  End Function

  ''' <summary>
  ''' Returns every module dependency row with no filter.
  ''' </summary>
  Public Shared Function ListMxModuleDependencies(Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As MxModuleDependencyList
    Dim list As MxModuleDependencyList = Nothing

    Try
      Using dataReader As IDataReader = qryMMSMXModuleDependencies_List_Reader(transaction)
        list = New MxModuleDependencyList(dataReader, True)
      End Using

    Catch ex As Exception

      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    Return list
  End Function

  ''' <summary>
  ''' Filters by the owning module; ValidateDependentMxModuleClosed relies on this to find the
  ''' modules that must be checked before mxModuleID closes.
  ''' </summary>
  Public Shared Function ListMxModuleDependenciesByMxModuleID(ByVal mxModuleID As MxModule.MXModuleType, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As MxModuleDependencyList
    Dim list As MxModuleDependencyList = Nothing

    Try
      Using dataReader As IDataReader = qryMMSMXModuleDependencies_ListByMXModuleID_Reader(CInt(mxModuleID), transaction)
        list = New MxModuleDependencyList(dataReader, True)
      End Using

    Catch ex As Exception

      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    Return list
  End Function

  ''' <summary>
  ''' Inverse lookup: rows in which the given module is the dependent one.
  ''' </summary>
  Public Shared Function ListMxModuleDependenciesByDependentMxModuleID(ByVal dependentMxModuleID As MxModule.MXModuleType, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As MxModuleDependencyList
    Dim list As MxModuleDependencyList = Nothing

    Try
      Using dataReader As IDataReader = qryMMSMXModuleDependencies_ListByDependentMXModuleID_Reader(CInt(dependentMxModuleID), transaction)
        list = New MxModuleDependencyList(dataReader, True)
      End Using

    Catch ex As Exception

      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    Return list
  End Function

#Region "MxModule"

  ''' <summary>
  ''' Returns a list even though a single ID is requested, so a caller gets zero or more rows.
  ''' </summary>
  Public Shared Function GetMxModule(ByVal mxModuleID As MxModule.MXModuleType, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As MxModuleList
    Dim list As MxModuleList = Nothing

    Try
      Using dataReader As IDataReader = qryMMSMXModule_Get_Reader(CInt(mxModuleID), transaction)
        list = New MxModuleList(dataReader, True)
      End Using

    Catch ex As Exception

      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    Return list
  End Function

  ''' <summary>
  ''' Lists all modules through the same handled-exception pattern.
  ''' </summary>
  Public Shared Function ListMxModules(Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As MxModuleList
    Dim list As MxModuleList = Nothing

    Try
      Using dataReader As IDataReader = qryMMSMXModules_List_Reader(transaction)
        list = New MxModuleList(dataReader, True)
      End Using

    Catch ex As Exception

      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    Return list
  End Function

#End Region

#Region "PeriodCloseMxModule"

  ''' <summary>
  ''' Looks up the period row for one entity, module and open day; CurrentOpenDay is passed through
  ''' unchanged, including any time part.
  ''' </summary>
  Public Shared Function GetPeriodMxModule(ByVal entityID As Long, ByVal mxModuleID As MxModule.MXModuleType, ByVal CurrentOpenDay As Date, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As PeriodCloseMxModuleList
    Dim list As PeriodCloseMxModuleList = Nothing

    Try
      Using dataReader As IDataReader = qryMMSPeriodCloseMXModule_Get_Reader(entityID, CInt(mxModuleID), CurrentOpenDay, transaction)
        list = New PeriodCloseMxModuleList(dataReader, True)
      End Using

    Catch ex As Exception

      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    Return list
  End Function

  ''' <summary>
  ''' Lists all period rows regardless of entity.
  ''' </summary>
  Public Shared Function ListPeriodMxModule(Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As PeriodCloseMxModuleList
    Dim list As PeriodCloseMxModuleList = Nothing

    Try
      Using dataReader As IDataReader = qryMMSPeriodCloseMxModules_List_Reader(transaction)
        list = New PeriodCloseMxModuleList(dataReader, True)
      End Using

    Catch ex As Exception

      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    Return list
  End Function

  ''' <summary>
  ''' rowsAffected starts at -1, so -1 is returned when the policy swallows an exception; any
  ''' non-negative value came from the query.
  ''' </summary>
  Public Shared Function InsertMxModule(ByVal mxModuleID As Brinofen.BusinessObjects.MxModule.MXModuleType, ByVal MxModuleName As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
    Dim rowsAffected As Integer = -1

    Try
      rowsAffected = qryMMSMXModule_Insert(CInt(mxModuleID), MxModuleName, transaction, 0, False)

    Catch ex As Exception

      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    Return rowsAffected
  End Function

  ''' <summary>
  ''' The module's ID and name are read from the object, so the row to update is chosen by
  ''' mxModule.MxModuleID.
  ''' </summary>
  Public Shared Function UpdateMxModule(ByVal mxModule As MxModule, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
    Dim rowsAffected As Integer = -1

    Try
      With mxModule
        rowsAffected = qryMMSMXModule_Update(.MxModuleID, .MxModuleName, transaction, 0, False)
      End With

    Catch ex As Exception

      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    Return rowsAffected
  End Function


  ''' <summary>
  ''' Removes the dependency pair; a return of 0 means no matching row, and -1 means a swallowed
  ''' exception.
  ''' </summary>
  Public Shared Function DeleteMxModuleDependency(ByVal mxModuleID As MxModule.MXModuleType, ByVal dependentMxModuleID As MxModule.MXModuleType, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
    Dim rowsAffected As Integer = -1

    Try

      rowsAffected = qryMMSMXModuleDependency_Delete(CInt(mxModuleID), CInt(dependentMxModuleID), transaction, 0, False)

    Catch ex As Exception

      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    Return rowsAffected
  End Function

  ''' <summary>
  ''' Inserts an MxModuleDependency into database. 
  ''' </summary>
  ''' <param name="mxModuleID"></param>
  ''' <param name="dependentMxModuleID"></param>
  ''' <param name="transaction"></param>
  ''' <returns>Integer. Number of records inserted.</returns>
  ''' <remarks></remarks>
  Public Shared Function InsertMxModuleDependency(ByVal mxModuleID As Brinofen.BusinessObjects.MxModule.MXModuleType, ByVal dependentMxModuleID As Brinofen.BusinessObjects.MxModule.MXModuleType, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
    Dim rowsAffected As Integer = -1

    Try
      ' Both enum arguments are converted to Integer to match the query's parameters.
      rowsAffected = qryMMSMXModuleDependency_Insert(CInt(mxModuleID), CInt(dependentMxModuleID), transaction, 0, False)

    Catch ex As Exception

      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    Return rowsAffected
  End Function

  ''' <summary>
  ''' Parameter form of the insert; status is written exactly as given, and this class writes 1 for
  ''' an open period and 0 for a closed one.
  ''' </summary>
  Public Shared Function InsertPeriodCloseMxModule(ByVal entityID As Long, ByVal mxModuleID As MxModule.MXModuleType, ByVal currentOpenDay As Date, ByVal status As Integer, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
    Dim rowsAffected As Integer = -1

    Try
      rowsAffected = qryMMSPeriodCloseMXModule_Insert(entityID, CInt(mxModuleID), currentOpenDay, status, transaction, 0, False)

    Catch ex As Exception

      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    Return rowsAffected
  End Function

  ''' <summary>
  ''' Object form of the insert, used by CloseThePeriod and both Initialize methods so that they
  ''' share one write path.
  ''' </summary>
  Public Shared Function InsertPeriodCloseMxModuleObject(ByVal periodCloseMxModule As PeriodCloseMxModule, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
    Dim rowsAffected As Integer = -1

    Try
      With periodCloseMxModule
        rowsAffected = qryMMSPeriodCloseMXModule_Insert(.EntityID, .MxModuleID, .CurrentOpenDay, .Status, transaction, 0, False)
      End With

    Catch ex As Exception

      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    Return rowsAffected
  End Function

  ''' <summary>
  ''' The row is identified by EntityID, MxModuleID and CurrentOpenDay, and only Status plus a
  ''' timestamp change.
  ''' </summary>
  Public Shared Function UpdatePeriodCloseMxModule(ByVal periodCloseMxModule As PeriodCloseMxModule, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
    Dim rowsAffected As Integer = -1

    Try
      With periodCloseMxModule
        ' The timestamp is taken from Date.UtcNow at call time rather than supplied by the caller.
        rowsAffected = qryMMSPeriodCloseMXModule_Update(.EntityID, .MxModuleID, .CurrentOpenDay, .Status, Date.UtcNow, transaction, 0, False)
      End With

    Catch ex As Exception

      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    Return rowsAffected
  End Function


#End Region

#Region "EntityMxModule"

  ''' <summary>
  ''' Returns a single object rather than a list, or Nothing when the entity has no configuration
  ''' row for the module; GetNextPeriodDate treats Nothing as a request to use its default close
  ''' type.
  ''' </summary>
  Public Shared Function GetEntityMxModule(ByVal entityID As Long, ByVal mxModuleID As MxModule.MXModuleType, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As EntityMxModule
    Dim list As EntityMxModule = Nothing

    Try
      Using dataReader As IDataReader = qryMMSEntityMxModule_Get_Reader(entityID, CInt(mxModuleID), transaction)
        ' Only the first row is read; any further rows are ignored.
        If dataReader.Read Then
          list = New EntityMxModule(dataReader, True)
        End If
      End Using

    Catch ex As Exception

      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    Return list
  End Function

  ''' <summary>
  ''' Lists every module configuration row for one entity.
  ''' </summary>
  Public Shared Function ListEntityMxModuleByEntityID(ByVal entityID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As EntityMxModuleList
    Dim list As EntityMxModuleList = Nothing

    Try
      Using dataReader As IDataReader = qryMMSEntityMxModules_ListByEntityID_Reader(entityID, transaction)
        list = New EntityMxModuleList(dataReader, True)
      End Using

    Catch ex As Exception

      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    Return list
  End Function

  ''' <summary>
  ''' The delete is keyed on the object's EntityID and MxModuleID only; other fields are ignored.
  ''' </summary>
  Public Shared Function DeleteEntityMxModule(ByVal entityMxModule As EntityMxModule, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
    Dim rowsAffected As Integer = -1

    Try
      With entityMxModule

        rowsAffected = qryMMSEntityMxModule_Delete(.EntityID, .MxModuleID, transaction, 0, False)

      End With

    Catch ex As Exception

      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    Return rowsAffected
  End Function

  ''' <summary>
  ''' A single query both inserts and updates, keyed on entity and module, with CloseType as the
  ''' value stored.
  ''' </summary>
  Public Shared Function InsertUpdateEntityMxModule(ByVal entityMxModule As EntityMxModule, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
    Dim rowsAffected As Integer = -1

    Try
      With entityMxModule

        ' CloseType written here is the value GetNextPeriodDate later switches on.
        rowsAffected = qryMMSEntityMxModule_InsertUpdate(.EntityID, .MxModuleID, .CloseType, transaction, 0, False)

      End With

    Catch ex As Exception

      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    Return rowsAffected
  End Function

#End Region

#Region "CloseThePeriod and Validations"

  ''' <summary>
  ''' Reads the current open period for an entity and module; Nothing means no period row exists
  ''' yet, and both Validate methods treat that as a reason to create one.
  ''' </summary>
  Public Shared Function GetPeriodOpenTime(ByVal entityID As Long, ByVal mxModuleID As MxModule.MXModuleType, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As PeriodOpenTime
    Dim periodOpenTime As PeriodOpenTime = Nothing

    Try
      Using dataReader As IDataReader = qryMMSPeriodCloseMXModule_GetPeriodOpenTime_Reader(entityID, CInt(mxModuleID), transaction)
        ' Only the first row is used.
        If dataReader.Read Then
          periodOpenTime = New PeriodOpenTime(dataReader, True)
        End If
      End Using

    Catch ex As Exception

      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

    End Try

    Return periodOpenTime
  End Function

  ''' <summary>
  ''' Transaction-time check: a time earlier than the module's CurrentOpenTime is rejected, and a
  ''' missing period row is created from the trading day containing that time.
  ''' </summary>
  Public Shared Sub ValidatePeriodOpenByTransactionTime(ByVal entityID As Long, ByVal mxModuleID As MxModule.MXModuleType, ByVal transactionTime As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)

    Dim periodOpenTime As PeriodOpenTime = GetPeriodOpenTime(entityID, mxModuleID, transaction)

    If periodOpenTime IsNot Nothing Then
      ' The comparison is strict, so a transaction stamped exactly at CurrentOpenTime passes.
      If transactionTime < periodOpenTime.CurrentOpenTime Then
        Dim fields As String = String.Format("Entity Id = {0}, ModuleId = {1}, Transaction Time = {2}.", entityID, mxModuleID, transactionTime.ToString)
        Throw New MxPeriodCloseException(MxPeriodCloseException.ExceptionType.ModuleClosedForTransactionTime, fields, Nothing)
      End If
      ' add some missing periodCloseMxModule records
    ElseIf periodOpenTime Is Nothing Then
      ' This is a side effect of validation: the first call for an entity and module inserts an
      ' open period row within the caller's transaction, if one was supplied.
      InitializePeriodOpenByTransactionTime(entityID, mxModuleID, transactionTime, transaction)
    End If

  End Sub

  ''' <summary>
  ''' Same pattern as the transaction-time check, but compares against CurrentOpenDay, and a missing
  ''' row is created with businessDate itself as the open day.
  ''' </summary>
  Public Shared Sub ValidatePeriodOpenByBusinessDate(ByVal entityID As Long, ByVal mxModuleID As MxModule.MXModuleType, ByVal businessDate As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)

    Dim periodOpenTime As PeriodOpenTime = GetPeriodOpenTime(entityID, mxModuleID, transaction)

    If periodOpenTime IsNot Nothing Then
      ' Strict comparison: businessDate equal to CurrentOpenDay passes, while the day before it
      ' throws ModuleClosed.
      If businessDate < periodOpenTime.CurrentOpenDay Then
        Dim fields As String = String.Format("Entity Id = {0}, ModuleId = {1}, Business Date = {2}.", entityID, mxModuleID, businessDate.ToString)
        Throw New MxPeriodCloseException(MxPeriodCloseException.ExceptionType.ModuleClosed, fields, Nothing)
      End If
      ' add some missing periodCloseMxModule records
    ElseIf periodOpenTime Is Nothing Then
      ' Inserts an open row starting at businessDate, so later checks for earlier dates against
      ' this module will fail.
      InitializePeriodOpenByBusinessDate(entityID, mxModuleID, businessDate, transaction)
    End If

  End Sub

  ''' <summary>
  ''' For each dependency row owned by mxModuleID, requires that the dependent module's current open
  ''' day is not later than businessDate; the first failure throws ModuleClosed and stops the loop.
  ''' </summary>
  Public Shared Sub ValidateDependentMxModuleClosed(ByVal entityID As Long, ByVal mxModuleID As MxModule.MXModuleType, ByVal businessDate As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)

    ' When the policy swallows a query error the list is Nothing, and the loop below is skipped so
    ' no dependent is checked.
    Dim mxModuleDependencyList As MxModuleDependencyList = ListMxModuleDependenciesByMxModuleID(mxModuleID, transaction)
    Dim mxModuleDependency As MxModuleDependency

    If mxModuleDependencyList IsNot Nothing Then

      For Each mxModuleDependency In mxModuleDependencyList
        ' A dependent module with no period row gets one initialized at businessDate here, so
        ' validation can insert rows.
        ValidatePeriodOpenByBusinessDate(entityID, mxModuleDependency.DependentMxModuleID, businessDate, transaction)
      Next

    End If

  End Sub

  ''' <summary>
  ''' Computes the next open day from the entity's close type for the module and always returns a
  ''' value with the time part removed.
  ''' </summary>
  Public Shared Function GetNextPeriodDate(ByVal entityID As Long, ByVal mxModuleID As MxModule.MXModuleType, ByVal businessDate As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DateTime
    Dim nextPeriodDate As DateTime
    ' Default used when the entity has no EntityMxModule row; which case it matches depends on the
    ' PeriodCloseType values.
    Dim closeType As Integer = 1
    ' Taken from businessDate's own month; the SemiMonthly branches use this value, not the last
    ' day of the resulting month.
    Dim lastDayOfMonth As Integer = System.DateTime.DaysInMonth(businessDate.Year, businessDate.Month)
    Dim entityMxModule As EntityMxModule

    entityMxModule = GetEntityMxModule(entityID, mxModuleID, transaction)
    If entityMxModule IsNot Nothing Then
      ' Any stored value not matched by the cases below reaches Case Else and throws.
      closeType = entityMxModule.CloseType
    End If

    ' Daily, Weekly and Monthly shift by a fixed step; SemiMonthly snaps to either the 15th or
    ' month end.
    Select Case closeType
      Case EntityMxModule.PeriodCloseType.Daily
        nextPeriodDate = businessDate.AddDays(1)
      Case EntityMxModule.PeriodCloseType.Weekly
        nextPeriodDate = businessDate.AddDays(7)
      Case EntityMxModule.PeriodCloseType.Monthly
        ' AddMonths clamps to the target month's length, so the 31st of a 31-day month followed by
        ' a 30-day month moves to the 30th.
        nextPeriodDate = businessDate.AddMonths(1)
      Case EntityMxModule.PeriodCloseType.SemiMonthly
        ' Checked first because the last day is also at least 15; without this order the month-end
        ' date would map to itself.
        If businessDate.Day = lastDayOfMonth Then
          'Business Date is end of month, next is the 15th of next month
          nextPeriodDate = businessDate.AddDays(15)
          ' Adding 15 days to the last day of a month always lands in the following month, and the
          ' day is then forced to 15; for example the 30th of a 30-day month goes to the 15th of
          ' the next month.
          nextPeriodDate = New Date(nextPeriodDate.Year, nextPeriodDate.Month, 15)
        ElseIf businessDate.Day >= 15 Then
          'Business Date is 15 or greater, next should be the end of the month
          nextPeriodDate = businessDate
          ' Example: the 20th of a 30-day month becomes the 30th of the same month.
          nextPeriodDate = New Date(nextPeriodDate.Year, nextPeriodDate.Month, lastDayOfMonth)
        ElseIf businessDate.Day < 15 Then
          'Business Date is less than 15, next should be the 15
          nextPeriodDate = businessDate
          ' Example: the 3rd becomes the 15th of the same month.
          nextPeriodDate = New Date(nextPeriodDate.Year, nextPeriodDate.Month, 15)
        End If
      ' The error type used is NullEntityMxModule even though the trigger is an unmatched close
      ' type, and the message includes the close type ID.
      Case Else
        Dim fields As String = String.Format("Entity Id = {0}, ModuleId = {1}, Business Date = {2}, Close Type Id = {3}.", entityID, mxModuleID, businessDate.ToString, closeType)
        Throw New MxPeriodCloseException(MxPeriodCloseException.ExceptionType.NullEntityMxModule, fields, Nothing)
    End Select

    ' .Date drops any time carried over from businessDate.
    Return nextPeriodDate.Date
  End Function

  ''' <summary>
  ''' Closes the current open period for one entity and module and opens the next one, then writes
  ''' an audit entry.
  ''' </summary>
  Public Shared Sub CloseThePeriod(ByVal entityID As Long, ByVal mxModuleID As MxModule.MXModuleType, ByVal currentBusinessDate As DateTime)
    Dim periodOpenDay As DateTime
    Dim nextPeriodOpenDay As DateTime
    ' Called without a transaction, so this read happens outside the transaction begun below.
    Dim periodOpenTime As PeriodOpenTime = GetPeriodOpenTime(entityID, mxModuleID)

    If periodOpenTime IsNot Nothing Then
      ' validate period for all dependent modules
      ValidateDependentMxModuleClosed(entityID, mxModuleID, currentBusinessDate)

      ' Kept outside the Try so the audit text can report the day that was closed.
      periodOpenDay = periodOpenTime.CurrentOpenDay
      ' The next day is derived from the stored open day, not from currentBusinessDate; with a
      ' daily close an open day of the 9th gives the 10th.
      nextPeriodOpenDay = GetNextPeriodDate(entityID, mxModuleID, periodOpenTime.CurrentOpenDay)


      ' The dependency validation above runs before this transaction begins, so any rows it
      ' inserts are not rolled back if the close fails.
      Dim innerTransaction As SqlClient.SqlTransaction = DataUtility.BeginTransaction("", IsolationLevel.RepeatableRead)
      'Update BusinessDayClose and Add on More Days.
      Try
        Dim periodCloseMxModule As PeriodCloseMxModule

        ' The object is built from the existing row's keys so the update below targets exactly the
        ' current open period.
        periodCloseMxModule = New PeriodCloseMxModule With {.EntityID = periodOpenTime.EntityID, _
                                                            .MxModuleID = periodOpenTime.MxModuleID, _
                                                            .CurrentOpenDay = periodOpenTime.CurrentOpenDay, _
                                                            .Status = 0}
        ' Status 0 marks the current period closed; this must precede the insert so that both
        ' writes share the transaction.
        UpdatePeriodCloseMxModule(periodCloseMxModule, innerTransaction)

        ' The same object is reused as the new row, with only the open day and status changed.
        periodCloseMxModule.CurrentOpenDay = nextPeriodOpenDay
        periodCloseMxModule.Status = 1

        ' The commit makes both the close and the new open period visible together.
        InsertPeriodCloseMxModuleObject(periodCloseMxModule, innerTransaction)
        DataUtility.CommitTransaction(innerTransaction)

      Catch ex As Exception
        ' Rollback undoes both the update and the insert; the rethrow decision then follows the
        ' Service Policy.
        DataUtility.RollbackTransaction(innerTransaction)
        ' When the policy does not rethrow, execution continues to the audit below.
        If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
          Throw
        End If
      End Try

    Else
      ' No period row means there is nothing to close, so this throws instead of initializing one.
      Dim fields As String = String.Format("Entity Id = {0}, ModuleId = {1}, Business Date = {2}.", entityID, mxModuleID, currentBusinessDate.ToString)
      Throw New MxPeriodCloseException(MxPeriodCloseException.ExceptionType.NullPeriodOpenTime, fields, Nothing)
    End If

    ' Reached only through the transaction path, because the Else branch throws; periodOpenDay is
    ' the day that was just closed.
    Dim auditDescription As String = String.Format("Period Close Completed. EntityID - {0}, MxModuleID - {1}, PeriodOpenDate - {2}.", entityID, mxModuleID, periodOpenDay.Date)
    AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Module, _
                                                                     AuditItem.AuditEvent.CloseThePeriod, _
                                                                     "Period Close Completed", _
                                                                     auditDescription, _
                                                                     CInt(entityID), _
                                                                     Nothing), Nothing), False, Nothing)
  End Sub

  ''' <summary>
  ''' Creates an open period row whose day is the calendar day of the trading day containing
  ''' transactionTime.
  ''' </summary>
  Public Shared Sub InitializePeriodOpenByTransactionTime(ByVal entityID As Long, ByVal mxModuleID As MxModule.MXModuleType, ByVal transactionTime As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)

    Dim periodCloseMxModule As New PeriodCloseMxModule
    ' A trading-day lookup that returns Nothing causes a NullMxDay exception, and no row is
    ' inserted.
    Dim mxDay As MxDay = MXDayService.RetrieveTradingDayInfoForTradingTime(entityID, transactionTime, True, transaction)

    If mxDay IsNot Nothing Then
      periodCloseMxModule.CurrentOpenDay = mxDay.CalendarDay
    Else
      Dim fields As String = String.Format("Entity Id = {0}, ModuleId = {1}, Transaction Time = {2}.", entityID, mxModuleID, transactionTime.ToString)
      Throw New MxPeriodCloseException(MxPeriodCloseException.ExceptionType.NullMxDay, fields, Nothing)
    End If

    periodCloseMxModule.EntityID = entityID
    periodCloseMxModule.MxModuleID = CInt(mxModuleID)
    ' Initialization always writes status 1, matching the open status used by CloseThePeriod.
    periodCloseMxModule.Status = 1 'never will something not be open during INIT

    InsertPeriodCloseMxModuleObject(periodCloseMxModule, transaction)
  End Sub

  ''' <summary>
  ''' Unlike the transaction-time form, no trading-day lookup is done; businessDate becomes the open
  ''' day as given.
  ''' </summary>
  Public Shared Sub InitializePeriodOpenByBusinessDate(ByVal entityID As Long, ByVal mxModuleID As MxModule.MXModuleType, ByVal businessDate As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)

    Dim periodCloseMxModule As New PeriodCloseMxModule

    periodCloseMxModule.EntityID = entityID
    periodCloseMxModule.MxModuleID = CInt(mxModuleID)
    ' Any time part of businessDate is stored as well.
    periodCloseMxModule.CurrentOpenDay = businessDate
    periodCloseMxModule.Status = 1 'never will something not be open during INIT

    InsertPeriodCloseMxModuleObject(periodCloseMxModule, transaction)
  End Sub

#End Region

#Region "Legacy Period Close Methods"

  ''' <summary>
  ''' Retrieve all Period Close Records for the given entity in the specified month.
  ''' </summary>
  ''' <param name="entityId">Given Entity Id to use for retrieval from the system.</param>
  ''' <param name="calendarDay">Given date to use for retrieval. This method will pull the month range based on the given date.</param>
  ''' <returns>List of PeriodCloseRecord objects.</returns>
  ''' <remarks>
  ''' Calls qryMMSPeriodClose_GetByDateRange_Reader in System.Data.SqlClient.SqlDataReader.
  ''' </remarks>
  Public Shared Function GetPeriodCloseRecords(ByVal entityID As Long, ByVal calendarDay As Date) As PeriodCloseRecordList

    ' Nothing is returned when the policy swallows an exception.
    Dim periodCloseRecordList As PeriodCloseRecordList = Nothing

    ' The range covers the full month containing calendarDay, from the 1st to the last day; for
    ' example, any day in a 30-day month gives the 1st through the 30th.
    Dim startDate As New Date(calendarDay.Year, calendarDay.Month, 1)
    Dim endDate As New Date(calendarDay.Year, calendarDay.Month, Date.DaysInMonth(calendarDay.Year, calendarDay.Month))

    Try
      ' The module is chosen by GetLockModuleType for the entity, not passed in by the caller.
      Using dr As IDataReader = qryMMSPeriodClose_GetByDateRange_Reader(entityID, PeriodCloseService.GetLockModuleType(entityID), startDate, endDate, Nothing)
        periodCloseRecordList = New PeriodCloseRecordList(dr)
      End Using

    Catch ex As Exception
      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try

    Return periodCloseRecordList
  End Function

  ''' <summary>
  ''' Retrieves period close records by date range for a list of Entity IDs.
  ''' </summary>
  ''' <param name="entityIDs">List of Entity Ids.</param>
  ''' <param name="startDate">Start date in the range. Inclusive.</param>
  ''' <param name="endDate">End date in the range. Inclusive.</param>
  ''' <param name="moduleId">Module associated with the locking of these periods.</param>
  ''' <returns>List of PeriodCloseRecord items.</returns>
  ''' <remarks>Calls qryMMSPeriodClose_GetByEntityIdListDateRange_Reader with generated comma-delimited list of Entity Ids.</remarks>
  Public Shared Function GetPeriodCloseRecords(ByVal entityIDs As List(Of Long), ByVal startDate As Date, ByVal endDate As Date, _
                                               ByVal moduleId As Integer) As PeriodCloseRecordList
    Dim periodCloseRecordList As PeriodCloseRecordList = Nothing

    ' IDs are joined with commas and no spaces, so the list {5, 12} becomes "5,12".
    Dim commaDelimitedEntityIds As String = String.Join(",", entityIDs.Select(Function(x) x.ToString()).ToArray())

    Try
      Using dr As IDataReader = qryMMSPeriodClose_GetByEntityIdListDateRange_Reader(commaDelimitedEntityIds, moduleId, startDate, endDate, Nothing)
        periodCloseRecordList = New PeriodCloseRecordList(dr)
      End Using
    Catch ex As Exception
      If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try

    Return periodCloseRecordList
  End Function


  ''' <summary>Checks whether the period is locked or closed for the given entity and date.</summary>
  Public Function IsPeriodLockedOrClosed(ByVal entityId As Long, ByVal currentDate As Date) As Boolean
    ' The choice is made through the injected config; the standard path then re-checks its own
    ' configuration setting inside IsPeriodClosed.
    If _periodCloseConfig.UseStandardPeriodClose(entityId) Then
      Return IsPeriodClosed(entityId, currentDate, Nothing)
    Else
      Return IsPeriodLocked(entityId, currentDate)
    End If
  End Function

  ''' <summary>
  ''' Checks whether the period is locked or closed for the given entity and time
  ''' This call differs from IsPeriodLockedOrClosed as Locked entities will use the datetime for the lock check, not just the date.
  ''' </summary>
  ''' <param name="entityId"></param>
  ''' <param name="currentTime"></param>
  ''' <returns></returns>
  Public Function IsTimeInPeriodLockedOrClosed(ByVal entityId As Long, ByVal currentTime As Date) As Boolean
    ' The standard path compares the full time against the cached open time of the last closed
    ' day.
    If _periodCloseConfig.UseStandardPeriodClose(entityId) Then
      Return IsTimeInPeriodClosed(entityId, currentTime, Nothing)
    Else
      ' The legacy path drops the time, so any moment on a locked month's day gives the same
      ' answer.
      Return IsPeriodLocked(entityId, currentTime.Date)
    End If
  End Function

  ''' <summary>
  ''' This method reserved for use by QUAREBEX pending their migration to standard locking use IsPeriodClosed instead.
  ''' </summary>
  ''' <param name="entityId">The entity associated with the entity you want to check is locked for the given time. </param>
  ''' <param name="startDate">Given calendar date you need to check. Lock "end" of day comparison. Lookbacks(smartcards) are fine for financial use.</param>
  ''' <returns>
  ''' Checks for any stamps to LockedBy column. This required that the qryMMSPeriodClose_GetByDateRange_Reader sproc accept a moduleID as a parameter:
  ''' If modeuleID = 0, ignore, else get all.
  ''' </returns>
  ''' <remarks>
   ''' Called inline with financial processing of transactions in MPM, Gcash etc.
   ''' Location is 111.103 PeriodClose.vb
  ''' </remarks>
  <Obsolete("This method reserved for use by QUAREBEX pending their migration to standard locking use IsPeriodClosed instead.")>
  Public Shared Function IsPeriodLocked(ByVal entityId As Long, ByVal startDate As Date) As Boolean
    ' Legacy check: true when any record for module 1 in the month containing startDate carries a
    ' LockedBy value.
    Dim periodCloseRecords As PeriodCloseRecordList

    Dim singleModuleLock As Nullable(Of Date) = Nothing
    ' Fixed module ID; this method does not use GetLockModuleType.
    Dim moduleId As Integer = 1 'financial uses 1

    'calculate first and last day of the  slected calendar day
    Dim calendarStart As Date = startDate
    Dim calendarEnd As Date

    If Not singleModuleLock.HasValue Then
      ' singleModuleLock is never assigned, so this branch always runs and the search covers the
      ' whole month.
      calendarStart = New Date(startDate.Year, startDate.Month, 1)
      calendarEnd = New Date(startDate.Year, startDate.Month, Date.DaysInMonth(startDate.Year, startDate.Month))
    Else
      calendarEnd = singleModuleLock.Value
    End If

    Try
      ' Unlike the other queries, this one always rethrows after the policy runs, so the method
      ' never returns from a swallowed error.
      Using dataReader As IDataReader = qryMMSPeriodClose_GetByDateRange_Reader(entityId, moduleId, calendarStart, calendarEnd, Nothing)
        periodCloseRecords = New PeriodCloseRecordList(dataReader)
      End Using
    Catch ex As Exception
      Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
      Throw
    End Try
    ' The match is on the LockedBy value only, not on date, so a lock on any day of the month
    ' makes the whole month read as locked.
    Return periodCloseRecords.Any(Function(x) x.LockedBy <> "")
  End Function

  ''' <summary>
  ''' Writes a lock row with status 1 and returns the month's records so the caller sees the updated
  ''' state.
  ''' </summary>
  Public Shared Function LockPeriod(ByVal entityID As Long, ByVal calendarDay As Date, Optional ByVal moduleId As Integer = 1, Optional ByVal comments As String = Nothing, Optional ByVal updatedBy As String = "WebService") As PeriodCloseRecordList
    ' The entity's local time is stored as the update timestamp, rather than UTC.
    Dim entityTime As DateTime = EntityService.GetLocalEntityTime(entityID)

    ' Only the date part of calendarDay is stored; this call has no Try block, so database errors
    ' reach the caller directly.
    qryMMSPeriodClose_InsertUpdate(entityID, moduleId, calendarDay.Date, CShort(1), updatedBy, entityTime, Nothing, 0, False, comments)
    ' Clears the cached max-closed value, so the next GetMaxPeriodClosedDateForEntity call reads
    ' from the database.
    ServiceCache.RemovePeriodClose(entityID.ToString)
    ' The returned list is filtered by GetLockModuleType, which may differ from the moduleId just
    ' written.
    Return GetPeriodCloseRecords(entityID, calendarDay)
  End Function

  Public Shared Function UnlockPeriod(ByVal entityID As Long, ByVal calendarDay As Date, Optional ByVal moduleId As Integer = 1) As Boolean
    ' The delete is keyed on the date part only, matching how LockPeriod stored the row.
    Dim rowsAffected As Integer = qryMMSPeriodClose_Delete(entityID, moduleId, calendarDay.Date, Nothing, 0, False, Nothing)
    ServiceCache.RemovePeriodClose(entityID.ToString)
    ' True when at least one row was deleted; False when nothing matched.
    Return rowsAffected > 0
  End Function

#End Region

#Region "Standard Period Close Methods"

  ''' <summary>
  ''' Returns the opening time of the trading day for the latest closed calendar day, or Nothing
  ''' when the entity has none; results are cached per entity ID string.
  ''' </summary>
  Public Shared Function GetMaxPeriodClosedDateForEntity(ByVal entityId As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Nullable(Of Date)
    ' The cache entry has no expiration and is cleared only by LockPeriod and UnlockPeriod.
    Dim maxPeriodClosedForEntityTime As Nullable(Of Date) = ServiceCache.GetPeriodClose(entityId.ToString)
    If maxPeriodClosedForEntityTime.HasValue Then
      ' Date.MinValue is cached to mean that no closed period exists, so repeated calls avoid the
      ' query.
      If maxPeriodClosedForEntityTime.Value = Date.MinValue Then Return Nothing
      Return maxPeriodClosedForEntityTime
    End If

    ' The same scalar query used by GetMaxPeriodClosedBusinessdayForEntity; MinValue indicates no
    ' closed day.
    maxPeriodClosedForEntityTime = PeriodCloseRepository.GetMaxPeriodCloseDateForEntity_Scalar(entityId, 0, transaction)

    If maxPeriodClosedForEntityTime = Date.MinValue Then
      ' The sentinel MinValue is stored so that the no-closed-period result is also served from
      ' the cache.
      ServiceCache.AddPeriodClose(maxPeriodClosedForEntityTime, Nothing, Cache.NoAbsoluteExpiration, Cache.NoSlidingExpiration, CacheItemPriority.Normal, Nothing, entityId.ToString)
      Return Nothing
    End If

    ' Converts the closed calendar day into the DayOpen time of its earliest trading day, so time
    ' comparisons use trading-day boundaries.
    Dim mxDay As MxDay = Services.MXDayService.GetMinimumByCalendarDay(entityId, maxPeriodClosedForEntityTime.Value)
    ' Caching DayOpen rather than the calendar day means later hits return a time rather than a
    ' date.
    ServiceCache.AddPeriodClose(mxDay.DayOpen, Nothing, Cache.NoAbsoluteExpiration, Cache.NoSlidingExpiration, CacheItemPriority.Normal, Nothing, entityId.ToString)
    Return mxDay.DayOpen
  End Function

  ''' <summary>
  ''' Validates using CalendarDay - Calls ... 
  ''' </summary>
  ''' <param name="entityId"></param>
  ''' <returns></returns>
  ''' <remarks>Portions of System calls this method to check if a specific entity is open or not.
  ''' </remarks>
  Public Shared Function GetMaxPeriodClosedBusinessdayForEntity(ByVal entityId As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Nullable(Of Date)
    ' Reads the database on each call and skips the cache, returning the raw calendar day.
    Dim maxCalendarDay As Date = PeriodCloseRepository.GetMaxPeriodCloseDateForEntity_Scalar(entityId, 0, transaction)

    If maxCalendarDay = Date.MinValue Then
      Return Nothing
    End If

    Return maxCalendarDay
  End Function

  ''' <summary>
  ''' A calendar day counts as closed when it is on or before the latest closed day; when the
  ''' setting is off, the result is always False.
  ''' </summary>
  Public Shared Function IsCalendarDayInPeriodClosed(ByVal entityID As Long, ByVal calendarDate As Date, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
    If ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.UseStandardPeriodClose, entityID) Then
      Dim maxPeriodClosedForEntity As Nullable(Of Date) = GetMaxPeriodClosedBusinessdayForEntity(entityID, transaction)

      If maxPeriodClosedForEntity.HasValue Then
        ' Inclusive comparison: if the latest closed day equals calendarDate, that day is closed.
        If maxPeriodClosedForEntity.Value >= calendarDate Then Return True
      End If
    End If

    Return False
  End Function

  ''' <summary>
  ''' Compares the time against the DayOpen of the latest closed day, using the cached value.
  ''' </summary>
  Public Shared Function IsTimeInPeriodClosed(ByVal entityID As Long, ByVal transactionDate As Date, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
    If ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.UseStandardPeriodClose, entityID) Then
      Dim maxPeriodClosedForEntity As Nullable(Of Date) = GetMaxPeriodClosedDateForEntity(entityID, transaction)
      If maxPeriodClosedForEntity.HasValue Then
        ' Strict comparison: a time equal to DayOpen is not closed, while any earlier time is.
        If maxPeriodClosedForEntity.Value > transactionDate Then Return True
      End If
    End If

    Return False
  End Function

  ''' <summary>
  ''' Same logic as IsTimeInPeriodClosed, and it also returns False when the standard close setting
  ''' is disabled.
  ''' </summary>
  Public Shared Function IsPeriodClosed(ByVal entityID As Long, ByVal transactionDate As Date, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
    If ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.UseStandardPeriodClose, entityID) Then
      Dim maxPeriodClosedForEntity As Nullable(Of Date) = GetMaxPeriodClosedDateForEntity(entityID, transaction)
      If maxPeriodClosedForEntity.HasValue Then
        If maxPeriodClosedForEntity.Value > transactionDate Then Return True
      End If
    End If

    Return False
  End Function

  ''' <summary>
  ''' Throws MxPeriodCloseException when IsPeriodClosed reports the date closed, and otherwise
  ''' returns silently.
  ''' </summary>
  Public Shared Sub PeriodCloseException(ByVal entityId As Long, ByVal transactionDate As Date, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)
    If IsPeriodClosed(entityId, transactionDate, Nothing) Then
      ' The message shows the date as year, abbreviated month name and day, followed by a 24-hour
      ' time.
      Throw New MxPeriodCloseException(String.Format("Closed Period: EntityID: {0} TransactionDate: {1:yyyy-MMM-dd HH:mm:ss}", entityId, transactionDate))
    End If
  End Sub

  ''' <summary>
  ''' A new PeriodCloseConfig is created on each call, so no configuration state is kept between
  ''' calls.
  ''' </summary>
  Public Shared Function GetLockModuleType(ByVal entityID As Long) As Integer
    ' The cast selects the IPeriodCloseConfig implementation of GetLockModuleType.
    Return DirectCast(New PeriodCloseConfig(), IPeriodCloseConfig).GetLockModuleType(entityID)
  End Function

  ''' <summary>
  ''' Reads the StandardPeriodCloseEnabled setting, a separate key from the UseStandardPeriodClose
  ''' setting that IsPeriodClosed and related methods check.
  ''' </summary>
  Public Shared Function UseStandardPeriodClose(ByVal entityId As Long) As Boolean
    Return Brinofen.Services.ConfigurationService.GetConfigurationBoolean(Brinofen.BusinessObjects.ConfigurationEnum.StandardPeriodCloseEnabled, entityId)
  End Function

#Region "PeriodCloseServiceWrapper"
  ''' <summary>
  ''' StructureMap registers this class under the name "IPeriodCloseService"; it holds no state and
  ''' forwards each call to the Shared methods.
  ''' </summary>
  <StructureMap.Pluggable("IPeriodCloseService")>
  Public Class PeriodCloseServiceWrapper
    Implements Interfaces.IPeriodCloseService
    Public Sub New()

    End Sub
#Region "IPeriodCloseService"
    ''' <summary>
    ''' Each wrapper method passes Nothing for the transaction, so checks run outside any caller
    ''' transaction.
    ''' </summary>
    Public Function IsTimeInPeriodClosed(entityId As Long, transactionDate As DateTime) As Boolean Implements Interfaces.IPeriodCloseService.IsTimeInPeriodClosed
      Return PeriodCloseService.IsTimeInPeriodClosed(entityId, transactionDate, Nothing)
    End Function
    Public Function IsPeriodClosed(entityId As Long, transactionDate As Date) As Boolean Implements Interfaces.IPeriodCloseService.IsPeriodClosed
      Return PeriodCloseService.IsPeriodClosed(entityId, transactionDate, Nothing)
    End Function
    Public Function IsCalendarDayInPeriodClosed(entityId As Long, calendarDay As Date) As Boolean Implements Interfaces.IPeriodCloseService.IsCalendarDayInPeriodClosed
      Return PeriodCloseService.IsCalendarDayInPeriodClosed(entityId, calendarDay, Nothing)
    End Function
#End Region
  End Class
#End Region

#End Region

#End Region

End Class

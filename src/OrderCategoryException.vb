' Holds several service classes that sit between callers and the data layer. Each data call is
' wrapped in the same try/catch, which passes failures to the Enterprise Library "Service Policy"
' and rethrows only when the policy asks; otherwise the method returns its starting value, such as
' -1 or Nothing. The time-and-attendance report loads shifts, keeps the valid ones, attaches
' per-entity names and users, runs a rule group and returns its validation results. The number
' range and order category services wrap reads and writes, and order category writes also clear a
' reference-data cache. POS custom functions are loaded once into a cached dictionary keyed by POS
' id and function type.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
#Region "OrderCategoryException"

''' <summary>
''' Builds time-and-attendance exception report data by running a rule group over attendance shifts.
''' </summary>
Public Class TopazReportingService

    ''' <summary>
    ''' Get the TimeAndAttendance Exceptions with respect to calendar/employee/entity.
    ''' </summary>
    ''' <param name="entityIdList">Comma delimited string of entity ids</param>
    ''' <param name="startDate">Start date of the report date range</param>
    ''' <param name="endDate">End date of the report date range</param>
    ''' <returns>List of TimeAndAttendanceException(enterprise level)</returns>
    ''' <remarks></remarks>
    Public Shared Function GetTimeAndAttendanceExceptionReportData(ByVal entityIdList As String, ByVal startDate As Date, ByVal endDate As Date) As List(Of Brinofen.BusinessObjects.Labour.TimeAndAttendanceException)
        Dim rg As New BusinessObjects.Labour.TopazRuleGroup()
        ' Public entry point: fetches the attendance shifts for the given entities and date range,
        ' then hands them to the Friend overload, which does all of the validation work.
        Return TopazReportingService.GetTimeAndAttendanceExceptionReportData(AttendShiftService.GetAttendanceList(entityIdList, startDate, endDate))
    End Function

    ''' <summary>
    ''' Returns a list of TimeAndAttendanceException for Topaz reporting.
    ''' </summary>
    ''' <param name="attendanceList">AttendShiftList</param>
    ''' <returns>List of TimeAndAttendanceException</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetTimeAndAttendanceExceptionReportData(ByVal attendanceList As BusinessObjects.AttendShiftList) As List(Of Brinofen.BusinessObjects.Labour.TimeAndAttendanceException)
        ' The rule group is filled with per-entity information and then validated against the
        ' shift list; the results are read back from that list.
        Dim rg As New BusinessObjects.Labour.TopazRuleGroup()
        ' Only shifts that FindValidShifts keeps are validated and reported; the others are
        ' dropped before any rule runs.
        Dim attendanceValidList As BusinessObjects.AttendShiftList = attendanceList.FindValidShifts()
        ' Orders shifts by entity, then employee, then pay start time, so Validate receives each
        ' employee's shifts next to each other in time order.
        attendanceValidList.Sort(AddressOf BusinessObjects.AttendShift.CompareByEntityIDEmployeeIDPayStartTime)
        ' Maps each EntityID seen in the shifts to a helper holding that entity's name and user
        ' list; it is filled once per entity, not once per shift.
        Dim entityInfo As New Dictionary(Of Long, Brinofen.BusinessObjects.Labour.TopazReportingServiceHelper)
        ' The full entity reference list is fetched once here and searched linearly for each new
        ' entity below.
        Dim entityList As Brinofen.BusinessObjects.ReferenceDataList = Brinofen.Services.ReferenceDataService.GetEntity()

        For Each shift As BusinessObjects.AttendShift In attendanceValidList
            ' The ContainsKey guard means each entity is looked up once; for example, 50 shifts
            ' spread over 2 entities lead to 2 user-list calls, not 50.
            If Not entityInfo.ContainsKey(shift.EntityID) Then
                Dim helper As New Brinofen.BusinessObjects.Labour.TopazReportingServiceHelper()
                For Each entity As BusinessObjects.ReferenceData In entityList
                    ' Matches the reference item's Value against the shift's EntityID; if no item
                    ' matches, EntityName keeps whatever the new helper starts with.
                    If (entity.Value = shift.EntityID) Then
                        helper.EntityName = entity.Text
                        Exit For
                    End If
                Next
                helper.UserList = Brinofen.Services.UserService.ListAllUsersByEntity(shift.EntityID)
                entityInfo(shift.EntityID) = helper
            End If
        Next

        ' Entity information is assigned before Validate runs, so it is already in place while the
        ' rules are evaluated.
        rg.EntityInformation = entityInfo

        'Validate forms rules
        rg.Validate(attendanceValidList)
        Dim reportData As New List(Of Brinofen.BusinessObjects.Labour.TimeAndAttendanceException)

        ' Validation results are collected on the shift list, not returned by Validate; each is
        ' cast with DirectCast, so any result that is not a TimeAndAttendanceException raises
        ' InvalidCastException.
        For Each valRes As Common.Domain.ValidationResult In attendanceValidList.ValidationResults
            reportData.Add(DirectCast(valRes, Brinofen.BusinessObjects.Labour.TimeAndAttendanceException))
        Next

        ' Returns an empty list when validation produced no results.
        Return reportData

    End Function

End Class

''' <summary>
''' Handles SQL calls pertaining to NumberRange objects.
''' </summary>
''' <remarks>
''' 
''' </remarks>
Public Class NumberRangeService


#Region "NumberRangeType Enum"
    ''' <summary>
    ''' Backed by Short; the enum value is what is passed to the data layer to choose a set of
    ''' number ranges.
    ''' </summary>
    Public Enum NumberRangeType As Short
        <MMS.Utilities.EnumDescription("External Invoice")> ExternalInvoice = 1
    End Enum
#End Region


    ''' <summary>
    ''' Returns a NumberRangeList Object containing no related child objects.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetNumberRanges() As BusinessObjects.NumberRangeList
        ' Stays Nothing if the read fails and the exception policy does not ask for a rethrow.
        Dim numberRangeList As BusinessObjects.NumberRangeList = Nothing

        Try
            ' The Using block disposes the reader whether or not building the list succeeds.
            Using reader As IDataReader = Brinofen.Data.NumberRangeData.qryMMSNumberRanges_List_Reader()
                numberRangeList = New BusinessObjects.NumberRangeList(reader)
            End Using
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If
        End Try

        Return numberRangeList
    End Function

    ''' <summary>
    ''' Deletes the specified numberRange
    ''' </summary>
    ''' <param name="numberRange"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DeleteNumberRange(ByVal numberRange As Brinofen.BusinessObjects.NumberRange) As Integer

        ' -1 is returned only when the delete fails and the policy swallows the exception;
        ' otherwise the data call's return value is passed back.
        Dim returnCode As Integer = -1

        Try
            ' Deletes by NumberRangeID alone; no other field of the object is used.
            returnCode = Brinofen.Data.NumberRangeData.qryMMSNumberRange_Delete( _
                                            numberRange.NumberRangeID)

        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If
        End Try

        Return returnCode
    End Function

    ''' <summary>
    ''' Inserts the specified numberRange
    ''' </summary>
    ''' <param name="numberRange"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function InsertNumberRange(ByVal numberRange As Brinofen.BusinessObjects.NumberRange) As Integer

        Dim returnCode As Integer = -1

        Try
            With numberRange
                ' Insert sends no CurrentValue, unlike UpdateNumberRange, which does.
                returnCode = Brinofen.Data.NumberRangeData.qryMMSNumberRange_Insert( _
                                                       .NumberRangeTypeID, _
                                                       .Description, _
                                                       .NumberRangePrefix, _
                                                       .LowerLimit, _
                                                       .UpperLimit, _
                                                       .NumberRangeID)
            End With
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If
        End Try

        Return returnCode
    End Function


    ''' <summary>
    ''' Updates the specified numberRange
    ''' </summary>
    ''' <param name="numberRange"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function UpdateNumberRange(ByVal numberRange As Brinofen.BusinessObjects.NumberRange) As Integer
        Dim returnCode As Integer = -1

        Try
            With numberRange
                ' Update sends every editable field, including CurrentValue, so the caller must
                ' fill the whole object, not only the changed fields.
                returnCode = Brinofen.Data.NumberRangeData.qryMMSNumberRange_Update( _
                                                       .NumberRangeID, _
                                                       .NumberRangeTypeID, _
                                                       .Description, _
                                                       .NumberRangePrefix, _
                                                       .LowerLimit, _
                                                       .UpperLimit, _
                                                       .CurrentValue)
            End With
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If
        End Try

        Return returnCode
    End Function

    ''' <summary>
    ''' Returns a NumberRangeAccountsLinkList Object containing no related child objects.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetNumberRangeAccountsLinks() As BusinessObjects.NumberRangeAccountsLinkList
        Dim numberRangeAccountsLinkList As BusinessObjects.NumberRangeAccountsLinkList = Nothing

        Try
            ' Reads every accounts link with no filter;
            ' GetNumberRangeAccountsLink_ByNumberRangeType is the filtered form.
            Using reader As IDataReader = Brinofen.Data.NumberRangeData.qryMMSNumberRangeAccountsLinks_List_Reader()
                numberRangeAccountsLinkList = New BusinessObjects.NumberRangeAccountsLinkList(reader)
            End Using
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If
        End Try

        Return numberRangeAccountsLinkList
    End Function

    ''' <summary>
    ''' Returns a NumberRangeAccountsLinkList Object containing no related child objects by NumberRangeType.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetNumberRangeAccountsLink_ByNumberRangeType(ByVal numberRangeType As NumberRangeType) As BusinessObjects.NumberRangeAccountsLinkList
        Dim numberRangeAccountsLinkList As BusinessObjects.NumberRangeAccountsLinkList = Nothing

        Try
            ' Only links whose number range belongs to the given type are returned;
            ' GetAccountsLinkID relies on this method for its search.
            Using reader As IDataReader = Brinofen.Data.NumberRangeData.qryMMSNumberRangeAccountsLink_GetByNumberRangeType_Reader(numberRangeType)
                numberRangeAccountsLinkList = New BusinessObjects.NumberRangeAccountsLinkList(reader)
            End Using
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If
        End Try

        Return numberRangeAccountsLinkList
    End Function


    ''' <summary>
    ''' Deletes the specified numberRangeAccountsLink
    ''' </summary>
    ''' <param name="numberRangeAccountsLink"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DeleteNumberRangeAccountsLink(ByVal numberRangeAccountsLink As Brinofen.BusinessObjects.NumberRangeAccountsLink) As Integer

        Dim returnCode As Integer = -1

        Try
            ' The delete is keyed on NumberRangeID, not AccountsLinkID, so it targets the link
            ' held by that number range.
            returnCode = Brinofen.Data.NumberRangeData.qryMMSNumberRangeAccountsLink_Delete( _
                                            numberRangeAccountsLink.NumberRangeID)

        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If
        End Try

        Return returnCode
    End Function

    ''' <summary>
    ''' Inserts the specified numberRangeAccountLink
    ''' </summary>
    ''' <param name="numberRangeAccountsLink"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function InsertNumberRangeAccountsLink(ByVal numberRangeAccountsLink As Brinofen.BusinessObjects.NumberRangeAccountsLink) As Integer

        Dim returnCode As Integer = -1

        Try
            With numberRangeAccountsLink
                ' Links a number range to an accounts link using only the two ids.
                returnCode = Brinofen.Data.NumberRangeData.qryMMSNumberRangeAccountsLink_Insert( _
                                                       .NumberRangeID, _
                                                       .AccountsLinkID)
            End With
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If
        End Try

        Return returnCode
    End Function


    ''' <summary>
    ''' Updates the specified numberRangeAccountsLink
    ''' </summary>
    ''' <param name="numberRangeAccountsLink"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function UpdateNumberRangeAccountsLink(ByVal numberRangeAccountsLink As Brinofen.BusinessObjects.NumberRangeAccountsLink) As Integer
        Dim returnCode As Integer = -1

        Try
            With numberRangeAccountsLink
                ' Only the two ids are sent, so an update can change only which accounts link a
                ' number range points to.
                returnCode = Brinofen.Data.NumberRangeData.qryMMSNumberRangeAccountsLink_Update( _
                                                       .NumberRangeID, _
                                                       .AccountsLinkID)
            End With
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If
        End Try

        Return returnCode
    End Function

    ''' <summary>
    ''' Returns the NumberRangeAccountsLink for the specified NumberRangeID.
    ''' </summary>
    ''' <param name="numberRangeID">NumberRangeID</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetNumberRangeAccountsLink_ByNumberRangeID(ByVal numberRangeID As Integer) As BusinessObjects.NumberRangeAccountsLink
        Dim numberRangeAccountsLink As BusinessObjects.NumberRangeAccountsLink = Nothing

        Try
            Using reader As IDataReader = Brinofen.Data.NumberRangeData.qryMMSNumberRangeAccountsLink_GetByNumberRangeID_Reader( _
                    numberRangeID)

                ' Only the first row is read; if the query returns no rows the method returns
                ' Nothing.
                If reader.Read() Then
                    numberRangeAccountsLink = New BusinessObjects.NumberRangeAccountsLink(reader, True)
                End If
            End Using
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If
        End Try

        Return numberRangeAccountsLink
    End Function

    ''' <summary>
    ''' Gets the right AccountsLinkID based on the type and value provided.  Basically walks the number ranges.
    ''' </summary>
    ''' <param name="numberRangeType">Used to determine which set of numbers to look at.</param>
    ''' <param name="lookupValue">Value you want to look into the range list</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetAccountsLinkID(ByVal numberRangeType As NumberRangeType, ByVal lookupValue As Long) As Long

        ' Walks the links for the type in the order returned and stops at the first whose
        ' inclusive range holds the value. For example, with ranges 1000–1999 on link 7 and
        ' 2000–2999 on link 8, a lookupValue of 2000 returns 8 and 1999 returns 7.
        For Each numberRangeAccountsLink As BusinessObjects.NumberRangeAccountsLink In GetNumberRangeAccountsLink_ByNumberRangeType(numberRangeType)
            ' Both limits are inclusive, so a value equal to LowerLimit or UpperLimit counts as
            ' inside the range.
            If lookupValue >= numberRangeAccountsLink.LowerLimit AndAlso _
               lookupValue <= numberRangeAccountsLink.UpperLimit Then
                Return numberRangeAccountsLink.AccountsLinkID
            End If
        Next

        ' Long.MinValue means no range held the value; for example, 3000 with the ranges above
        ' ends here.
        Return Long.MinValue
    End Function
End Class

''' <summary>
''' Reads and maintains order categories; every write also clears the order category reference-data
''' cache.
''' </summary>
Public Class OrderCategoryService
    'Returns orderCategoryList
    Public Shared Function ListAll() As BusinessObjects.OrderCategoryList
        Dim orderCategoryList As BusinessObjects.OrderCategoryList = Nothing

        Try
            Using reader As IDataReader = Brinofen.Data.OrderCategoryData.qryMMSOrderCategory_ListAll_Reader()
                ' The reader is disposed when the Using block ends, so the list must be fully
                ' built inside the block.
                orderCategoryList = New BusinessObjects.OrderCategoryList(reader, True)
            End Using
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If
        End Try

        Return orderCategoryList
    End Function
    ''' <summary>
    ''' Returns the order categories as a DataSet, or Nothing when it has no rows, so callers must
    ''' test for Nothing rather than for an empty table.
    ''' </summary>
    Public Shared Function ListOrderCategory() As DataSet

        Dim dataSet As DataSet = Nothing
        Dim DataSetReturn As DataSet

        Try

            dataSet = Brinofen.Data.OrderCategoryData.qryMMSOrderCategory_ListAll()

        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If
        End Try

        ' Maps an empty result to Nothing; the same Nothing is returned when the data call failed
        ' and the policy swallowed the exception.
        If ServicesUtility.DataSetHasRows(dataSet) Then
            DataSetReturn = dataSet
        Else
            DataSetReturn = Nothing
        End If
        Return DataSetReturn

    End Function

    ''' <summary>
    ''' Lists order tabs for one transaction number, using the same rule of returning Nothing when
    ''' there are no rows.
    ''' </summary>
    Public Shared Function ListOrderTab(ByVal itransaction_num As Long) As DataSet
        Dim dataSet As DataSet = Nothing
        Dim DataSetReturn As DataSet

        Try
            dataSet = Brinofen.Data.OrderCategoryData.qryMMSOrderCategory_ListOrderTab(itransaction_num)
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If
        End Try

        If ServicesUtility.DataSetHasRows(dataSet) Then
            DataSetReturn = dataSet
        Else
            DataSetReturn = Nothing
        End If
        Return DataSetReturn

    End Function
    ''' <summary>
    ''' Returns the single category from the "before" query for the given category, or Nothing when
    ''' the query returns no row.
    ''' </summary>
    Public Shared Function GetOrderCategoryBefore(ByVal orderCat As String) As BusinessObjects.OrderCategory
        Dim orderCategory As BusinessObjects.OrderCategory = Nothing
        Try
            Using reader As IDataReader = Brinofen.Data.OrderCategoryData.qryMMSOrderCategory_GetOrderCategoryBefore_Reader(orderCat)
                ' Only the first row is used; any further rows are ignored.
                If reader.Read Then
                    orderCategory = New BusinessObjects.OrderCategory(reader, True)
                End If
            End Using
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If
        End Try
        Return orderCategory

    End Function
    ''' <summary>
    ''' Looks up a category by its text; returns Nothing when no row comes back.
    ''' </summary>
    Public Shared Function GetOrderCategoryByOrderCategory(ByVal orderCat As String) As BusinessObjects.OrderCategory
        Dim orderCategory As BusinessObjects.OrderCategory = Nothing
        Try
            Using reader As IDataReader = Brinofen.Data.OrderCategoryData.qryMMSOrderCategory_GetByOrderCategory_Reader(orderCat)
                If reader.Read Then
                    orderCategory = New BusinessObjects.OrderCategory(reader, True)
                End If
            End Using
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If
        End Try
        Return orderCategory
    End Function

    ''' <summary>
    ''' orderCategoryID is taken ByRef and passed straight to the data call;
    ''' positionAfterOrderCategoryID is forwarded with it.
    ''' </summary>
    Public Shared Function InsertUpdate(ByVal orderCategory As String, ByVal positionAfterOrderCategoryID As Integer, ByRef orderCategoryID As Integer) As Integer
        Dim returnCode As Integer = -1

        Try
            returnCode = Brinofen.Data.OrderCategoryData.qryMMSOrderCategory_InsertUpdate(orderCategory, positionAfterOrderCategoryID, orderCategoryID)
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If
        End Try
        ' The cache is cleared outside the Try, so it is cleared even when the write failed and
        ' the policy swallowed the exception; it is skipped only when the exception is rethrown.
        ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.OrderCategory)

        Return returnCode
    End Function


    ''' <summary>
    ''' Deletes by the category text, not by an id.
    ''' </summary>
    Public Shared Function Delete(ByVal orderCategory As String) As Integer

        Dim returnCode As Integer = -1

        Try
            returnCode = Brinofen.Data.OrderCategoryData.qryMMSOrderCategory_Delete(orderCategory)
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If
        End Try
        ' Same rule as InsertUpdate: the cache is cleared unless the exception was rethrown, so
        ' later reads of order categories are reloaded.
        ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.OrderCategory)

        Return returnCode
    End Function

End Class

''' <summary>
''' Holds only the payment type enumeration; it has no methods.
''' </summary>
Public Class PaymentService

    ''' <summary>
    ''' Type of Payment
    ''' </summary>
    Public Enum PaymentType As Byte
        ''' <summary>
        ''' Backed by Byte, with the values 1, 2 and 3; each value carries an EnumDescription used
        ''' as its display text.
        ''' </summary>
        <MMS.Utilities.EnumDescription("Cheque")> _
        Cheque = 1
        <MMS.Utilities.EnumDescription("Direct Debit")> _
        DirectDebit = 2
        <MMS.Utilities.EnumDescription("EFT")> _
        EFT = 3
    End Enum

End Class

''' <summary>
''' Runs POS custom function stored procedures and finds which functions are set up for a POS and
''' function type.
''' </summary>
Public Class POSCustomFunctionService

    ''' <summary>
    ''' Executes a POS Custom Function against an entity's database.
    ''' </summary>
    ''' <param name="storedProcedureName">Name of the stored procedure.</param>
    ''' <param name="entityID">EntityID</param>
    ''' <param name="fiscalYear">FiscalYear</param>
    ''' <param name="startDate">Start date.</param>
    ''' <param name="endDate">End date.</param>
    ''' <param name="periodNo">Period no.</param>
    ''' <param name="transactionDate">Transaction date.</param>
    ''' <param name="registerID">Register ID.</param>
    ''' <param name="pollPOSID">Poll POS ID.</param>
    ''' <param name="pollAmount">Amount.</param>
    ''' <param name="pollCount">Count.</param>
    ''' <param name="pollItemID">Poll Item ID.</param>
    ''' <param name="pollItem">Poll Item.</param>
    ''' <param name="controlInfoID">Control info ID.</param>
    ''' <param name="clerkID">Clerk ID.</param>
    ''' <param name="clerkName">Clerk name.</param>
    ''' <param name="reportType">Report type.</param>
    ''' <param name="subTypeDescription">Sub-type.</param>
    ''' <param name="customerID">Customer ID.</param>
    ''' <param name="shiftNumber">Shift number.</param>
    ''' <param name="businessDay">Business day.</param>
    ''' <param name="transaction">SqlTransaction</param>
    ''' <returns>Result of the execution.</returns>
    ''' <remarks></remarks>
    Public Shared Function Execute(ByVal storedProcedureName As String, ByVal entityID As Long, ByVal fiscalYear As String, ByVal startDate As Date, ByVal endDate As Date, ByVal periodNo As Integer, ByVal transactionDate As Date, ByVal registerID As Integer, ByVal pollPOSID As Long, ByVal pollAmount As Double, ByVal pollCount As Double, ByVal pollItemID As Long, ByVal pollItem As String, ByVal controlInfoID As Long, ByVal clerkID As Long, ByVal clerkName As String, ByVal reportType As String, ByVal subTypeDescription As String, ByVal customerID As String, ByVal shiftNumber As Long, ByVal businessDay As Date, Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Integer

        Dim returnCode As Integer = -1

        Try
            ' Every argument is passed straight to the data layer; when transaction is Nothing no
            ' caller transaction is supplied.
            returnCode = Brinofen.Data.POSCustomFunctionData_NonGenerated.qryMMSPOSCustomFunction(storedProcedureName, entityID, fiscalYear, startDate, endDate, periodNo, transactionDate, registerID, pollPOSID, pollAmount, pollCount, pollItemID, pollItem, controlInfoID, clerkID, clerkName, reportType, subTypeDescription, customerID, shiftNumber, businessDay, transaction)

        Catch ex As System.Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If

        End Try

        Return returnCode
    End Function

    ''' <summary>
    ''' Find a POS Custom Function.
    ''' </summary>
    ''' <param name="pollPOSID">Poll POS ID.</param>
    ''' <param name="functionType">Type.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetFunctions(ByVal pollPOSID As Long, ByVal functionType As String, Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As BusinessObjects.POSCustomFunctionList
        Dim list As BusinessObjects.POSCustomFunctionList = Nothing

        Try
            ' Goes through the cached dictionary built by ListAll rather than querying for each
            ' call.
            Dim listAll As System.Collections.Generic.IDictionary(Of String, BusinessObjects.POSCustomFunctionList) = POSCustomFunctionService.ListAll(transaction)
            ' Uses the same key format as ListAll, so a lookup matches only entries whose POS id
            ' and function type are both equal.
            Dim key As String = MakeKey(pollPOSID, functionType)
            ' Returns Nothing when the dictionary is missing, empty or has no entry for the key.
            ' TryGetValue fills list only on a hit.
            If (listAll IsNot Nothing) AndAlso (listAll.Count > 0) AndAlso (listAll.TryGetValue(key, list)) Then
                Return list
            Else
                Return Nothing
            End If
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If
        End Try
        ' Reached only when an exception was swallowed by the policy; list is then still Nothing.
        Return list
    End Function

    ''' <summary>
    ''' Lists all POS Custom Functions.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function ListAll(Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As System.Collections.Generic.IDictionary(Of String, BusinessObjects.POSCustomFunctionList)
        Dim ret As System.Collections.Generic.IDictionary(Of String, BusinessObjects.POSCustomFunctionList) = Nothing

        Try

            ' Uses the cached dictionary when present; the transaction argument matters only when
            ' the cache is empty and the data has to be loaded.
            ret = ServiceCache.GetPOSCustomFunctions()

            If ret Is Nothing Then
                ' A thread-safe dictionary is built because the finished object is shared through
                ' the cache.
                ret = New Brinofen.Common.ThreadSafeDictionary(Of String, BusinessObjects.POSCustomFunctionList)()
                Dim posCustomFunctionList As BusinessObjects.POSCustomFunctionList = Nothing

                Using reader As IDataReader = Brinofen.Data.POSCustomFunctionData.qryMMSPOSCustomFunction_ListAll_Reader(transaction)
                    posCustomFunctionList = New BusinessObjects.POSCustomFunctionList(reader)
                End Using

                ' Groups the functions by POS id and function type; the first function for a key
                ' creates that key's list, and later ones are appended in reader order.
                For Each pcf As BusinessObjects.POSCustomFunction In posCustomFunctionList
                    Dim key As String = MakeKey(pcf.PollPOSID, pcf.FunctionType)
                    If Not ret.ContainsKey(key) Then
                        ret(key) = New BusinessObjects.POSCustomFunctionList()
                    End If
                    ret(key).Add(pcf)
                Next

                ' Cache data
                ServiceCache.InsertPOSCustomFunctions(ret, Nothing, DateTime.UtcNow.AddDays(1), System.Web.Caching.Cache.NoSlidingExpiration)
            End If

        Catch ex As System.Exception
            ' If loading fails and the policy swallows the exception, the dictionary built so far
            ' is returned without being cached.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw 'stop execution
            End If
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Joins the two values with a hyphen; for example pollPOSID 42 and functionType "A" give the
    ''' key "42-A".
    ''' </summary>
    Private Shared Function MakeKey(ByVal pollPOSID As Long, ByVal functionType As String) As String
        Return String.Format("{0}-{1}", pollPOSID, functionType)
    End Function

End Class
#End Region

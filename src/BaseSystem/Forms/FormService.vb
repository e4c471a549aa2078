' Provides shared data access for form definitions, for form instances kept per entity and date or
' per item, and for the scalar and structured data saved against them; each method runs one
' FormsData query and maps the reader or scalar result into a business object. Every query call
' sits in the same Try/Catch, which passes the exception to the Enterprise Library "Service
' Policy" and rethrows only when the policy asks for it; otherwise the method returns its starting
' value (Nothing, -1, 0 or MxConstants.DATETIME_NULL). The Find methods chain lookups: a stored
' instance first, then a fallback built from the form definition. FormServiceWrapper exposes two
' of the shared methods through IFormService, and SpreadPublicWrapper binds once, by reflection,
' to an accessor in another assembly and forwards its calls to one shared instance.
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.BaseSystem.Forms
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces.BaseSystem.Forms
Imports MMS.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports System.Collections.Generic

Namespace BaseSystem.Forms
    ''' <summary>
    ''' Holds no state: every method is Shared and opens and disposes its own reader, so calls are
    ''' independent of each other and of call order.
    ''' </summary>
    Public Class FormService

#Region "Form"
        ''' <summary>
        ''' Builds the list from every row the query returns; the list is Nothing only when the
        ''' policy handles an exception without rethrowing.
        ''' </summary>
        Public Shared Function ListAllForms() As FormList
            Dim list As FormList
            Try
                ' The list is filled inside the Using block because the reader can't be read once
                ' it is disposed; disposal also happens when the FormList constructor throws.
                Using reader As IDataReader = FormsData.qryMMSForms_ListAll_Reader(Nothing)
                    list = New FormList(reader, True)
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return list
        End Function

        ''' <summary>
        ''' Only the first row is read. With no row the result is Nothing, which
        ''' FindEntityDateFormInstance and FindItemFormInstance take to mean the form doesn't exist.
        ''' </summary>
        Public Shared Function GetForm(formID As Integer) As Form
            Dim form As Form
            Try
                Using reader As IDataReader = FormsData.qryMMSForm_Get_Reader(formID, Nothing)
                    If reader.Read() Then
                        form = New Form(reader, True)
                    End If
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return form
        End Function

        ''' <summary>
        ''' Only FormID is sent to the query. The query's return value is passed through, and -1
        ''' remains only when an exception was handled without a rethrow; a Nothing form raises
        ''' inside the Try and also goes to the policy.
        ''' </summary>
        Public Shared Function DeleteForm(form As Form) As Integer
            Dim result As Integer = -1
            Try
                result = FormsData.qryMMSForm_Delete(form.FormID, Nothing, 0, False)
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return result
        End Function

        Public Shared Function InsertForm(form As Form) As Integer
            Dim result As Integer = -1
            Try
                With form
                    ' The argument order differs from UpdateForm: here FormID comes after
                    ' ZoomFactor, there it comes first, so each call must keep its positions
                    ' matched to its own query.
                    result = FormsData.qryMMSForm_Insert(.Name, .Version, .Contents, .ZoomFactor, .FormID, Nothing, 0, False)
                End With
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return result
        End Function

        Public Shared Function UpdateForm(form As Form) As Integer
            Dim result As Integer = -1
            Try
                With form
                    result = FormsData.qryMMSForm_Update(.FormID, .Name, .Version, .Contents, .ZoomFactor, Nothing, 0, False)
                End With
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Returns 0 when the policy handles an exception without rethrowing; what the scalar query
        ''' returns for an unknown name is decided by FormsData.
        ''' </summary>
        Public Shared Function GetFormIdByName(name As String) As Integer
            Dim formId As Integer = 0
            Try
                formId = FormsData.qryMMSForm_GetIdByName_Scalar(name, Nothing)
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return formId
        End Function

#End Region


#Region "EntityDateFormInstance"

        ''' <summary>
        ''' Resolves in three steps: the stored instance for this entity, date and form; otherwise
        ''' the instance the GetLatest query returns for this entity, form and current form version;
        ''' otherwise a new unsaved instance from the form's layout. Nothing is returned only when
        ''' the form itself can't be loaded. For example, with no row for the given date but an
        ''' earlier saved row at the form's current version, the earlier row is returned.
        ''' </summary>
        Public Shared Function FindEntityDateFormInstance(entityID As Long, startDate As Date, formID As Integer) As EntityDateFormInstance
            Dim formInstance As EntityDateFormInstance
            formInstance = GetEntityDateFormInstance(entityID, startDate, formID)
            If (formInstance Is Nothing) Then
                ' Instance not found. Return latest instance
                Dim form As Form = GetForm(formID)
                If form Is Nothing Then Return Nothing
                ' startDate is not passed to this query, so the instance found here may belong to
                ' a different date than the one requested.
                formInstance = GetLatestEntityDateFormInstance(entityID, formID, form.Version)

                If (formInstance Is Nothing) Then
                    ' No previous instance exists. Get new instance with latest layout
                    formInstance = New EntityDateFormInstance(0, entityID, startDate, formID, form.Version, form.Contents, form.Name, form.ZoomFactor)
                End If
            End If

            Return formInstance
        End Function

        ''' <summary>
        ''' Returns Nothing when no row matches, which is the signal FindEntityDateFormInstance uses
        ''' to fall back.
        ''' </summary>
        Private Shared Function GetEntityDateFormInstance(entityID As Long, startDate As Date, formID As Integer) As EntityDateFormInstance
            Dim formInstance As EntityDateFormInstance
            Try
                Using reader As IDataReader = FormsData.qryMMSEntityDateFormInstance_Get_Reader(entityID, startDate, formID, Nothing)
                    If reader.Read() Then
                        formInstance = New EntityDateFormInstance(reader, True)
                    End If
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return formInstance
        End Function

        ''' <summary>
        ''' Returns Nothing when no row matches the version, which makes FindEntityDateFormInstance
        ''' build a new instance from the form.
        ''' </summary>
        Private Shared Function GetLatestEntityDateFormInstance(entityID As Long, formID As Integer, version As Integer) As EntityDateFormInstance
            Dim formInstance As EntityDateFormInstance
            Try
                Using reader As IDataReader = FormsData.qryMMSEntityDateFormInstance_GetLatest_Reader(entityID, formID, version, Nothing)
                    If reader.Read() Then
                        formInstance = New EntityDateFormInstance(reader, True)
                    End If
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return formInstance
        End Function

        ''' <summary>
        ''' Only entity ID, date, form ID, version and contents are sent; name and zoom factor on
        ''' the instance are not stored by this call. Whether a row is inserted or updated is
        ''' decided by the query.
        ''' </summary>
        Public Shared Function SaveEntityDateFormInstance(formInstance As EntityDateFormInstance) As Integer
            Dim result As Integer = -1
            Try
                With formInstance
                    result = FormsData.qryMMSEntityDateFormInstance_InsertUpdate(.EntityID, .Date, .FormID, .Version, .Contents, Nothing, 0, False)
                End With
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Starts at MxConstants.DATETIME_NULL, and that value is returned when the policy handles
        ''' an exception without rethrowing.
        ''' </summary>
        Public Shared Function GetEntityDateOfLastSavedRecord(entityID As Long, key As String) As DateTime
            Dim returnVal As DateTime = MxConstants.DATETIME_NULL
            Try
                returnVal = FormsData.qryMMSEntityDateFormStructuredData_GetDateOfLastSavedRecord_Scalar(entityID, key, Nothing)
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return returnVal
        End Function

#End Region

#Region "ItemFormInstance"
        ''' <summary>
        ''' Loads the ItemFormInstance for the specified item and form
        ''' </summary>
        ''' <param name="itemID">ItemID</param>
        ''' <param name="formID">FormID</param>
        ''' <returns>ItemFormInstance</returns>
        Public Shared Function FindItemFormInstance(itemID As Long, formID As Integer) As ItemFormInstance
            ' Two steps: the stored instance for item and form, else a new one from the form's
            ' layout; Nothing only when the form can't be loaded.
            Dim formInstance As ItemFormInstance
            formInstance = GetItemFormInstance(itemID, formID)
            If (formInstance Is Nothing) Then
                ' Instance not found. Return new instance with the form's layout
                Dim form As Form = GetForm(formID)
                If form Is Nothing Then Return Nothing
                ' Unlike the entity-date path, the new instance is given version 1 rather than
                ' form.Version, and ID 0; it is not saved here.
                formInstance = New ItemFormInstance(0, itemID, formID, 1, form.Contents, form.Name, form.ZoomFactor)
            End If
            Return formInstance
        End Function

        ''' <summary>
        ''' Gets the stored instance for the specified item and form
        ''' </summary>
        ''' <param name="itemID">ItemID</param>
        ''' <param name="formID">formID</param>
        ''' <returns>ItemFormInstance</returns>
        Private Shared Function GetItemFormInstance(itemID As Long, formID As Integer) As ItemFormInstance
            Dim formInstance As ItemFormInstance
            Try
                Using reader As IDataReader = FormsData.qryMMSItemFormInstance_Get_Reader(itemID, formID, Nothing)
                    If reader.Read() Then
                        formInstance = New ItemFormInstance(reader, True)
                    End If
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return formInstance
        End Function


        ''' <summary>
        ''' Saves the specified ItemFormInstance
        ''' </summary>
        ''' <param name="formInstance">ItemFormInstance</param>
        ''' <returns>int</returns>
        Public Shared Function SaveItemFormInstance(formInstance As ItemFormInstance) As Integer
            Dim result As Integer = -1
            Try
                With formInstance
                    ' Sends item ID, form ID, version and contents; the query decides between
                    ' insert and update.
                    result = FormsData.qryMMSItemFormInstance_InsertUpdate(.ItemID, .FormID, .Version, .Contents, Nothing, 0, False)
                End With
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return result
        End Function

#End Region

#Region "EntityDateFormScalarData"


        ''' <summary>
        ''' Uses the same query as GetEntityDateFormScalarDataList but keeps only the first row;
        ''' with no row the result is Nothing.
        ''' </summary>
        Public Shared Function GetEntityDateFormScalarData(entityID As Long, dateKey As DateTime, extraKey As String) As EntityDateFormScalarData
            Dim data As EntityDateFormScalarData
            Try
                Using reader As IDataReader = FormsData.qryMMSEntityDateFormScalarData_GetByKeys_Reader(entityID, dateKey, extraKey, Nothing)
                    If reader.Read() Then
                        data = New EntityDateFormScalarData(reader, True)
                    End If
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return data
        End Function

        ''' <summary>
        ''' Keeps every row the keys match, so the caller sees all of them where
        ''' GetEntityDateFormScalarData would return only the first.
        ''' </summary>
        Public Shared Function GetEntityDateFormScalarDataList(entityID As Long, dateKey As DateTime, extraKey As String) As Brinofen.BusinessObjects.BaseSystem.Forms.EntityDateFormScalarDataList
            Dim list As EntityDateFormScalarDataList
            Try
                Using reader As IDataReader = FormsData.qryMMSEntityDateFormScalarData_GetByKeys_Reader(entityID, dateKey, extraKey, Nothing)
                    list = New EntityDateFormScalarDataList(reader, True)
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return list

        End Function

        ''' <summary>
        ''' Returns the stored rows for the range followed by zero-valued rows for the days that
        ''' have none, so every day from startDateKey to endDateKey appears at least once.
        ''' </summary>
        Public Shared Function GetEntityDateFormScalarDataListByRange(entityID As Long, startDateKey As DateTime, endDateKey As DateTime, extraKey As String) As Brinofen.BusinessObjects.BaseSystem.Forms.EntityDateFormScalarDataList
            Dim list As EntityDateFormScalarDataList
            Dim daysInRange As Integer

            Try
                Using reader As IDataReader = FormsData.qryMMSEntityDateFormScalarData_GetByKeysRange_Reader(entityID, startDateKey, endDateKey, extraKey, Nothing)
                    list = New EntityDateFormScalarDataList(reader, True)
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try

            ' The list is Nothing only when the policy handled an exception, and padding is
            ' skipped in that case.
            If list Is Nothing Then Return list

            ' Counts both ends of the range: 1 March to 7 March gives 6 days plus 1, so 7. CInt
            ' rounds fractional days to the nearest whole number, halves to even, so times of day
            ' on the keys can shift the count; a reversed range gives zero or fewer days.
            daysInRange = CInt((endDateKey - startDateKey).TotalDays) + 1
            ' Padding runs only when fewer rows came back than days in the range.
            If list.Count < daysInRange Then
                Dim returnedCount As Integer = list.Count
                Dim day As DateTime

                ' Candidate days start from the day before startDateKey, so the first candidate
                ' is startDateKey itself. Every day in the range that no returned row covers is
                ' padded. For example, rows for 1 to 3 March in a 1 to 7 March range give four
                ' padded days, 4 to 7 March.
                day = startDateKey.AddDays(-1)


                ' i runs 1 to daysInRange, so day.AddDays(i) walks from startDateKey through the
                ' last day of the range in ascending order.
                For i As Integer = 1 To daysInRange
                    ' Only the first returnedCount rows, the ones from the database, are searched;
                    ' padded rows are appended after them, so the list holds the stored rows first
                    ' and then the padded days in date order.
                    If ContainsDateKey(list, returnedCount, day.AddDays(i)) Then Continue For
                    ' Each padded row carries the request's entity and extra key with zero numbers
                    ' and an empty string; it exists only in memory until a caller saves it.
                    Dim emptyDataForm As New EntityDateFormScalarData
                    emptyDataForm.EntityID = entityID
                    emptyDataForm.DateKey = day.AddDays(i)
                    emptyDataForm.ExtraKey = extraKey
                    emptyDataForm.FloatValue = 0
                    emptyDataForm.IntegerValue = 0
                    emptyDataForm.MoneyValue = 0
                    emptyDataForm.StringValue = String.Empty
                    list.Add(emptyDataForm)
                Next

            End If

            Return list
        End Function

        ''' <summary>
        ''' Linear scan over the first count items, comparing calendar dates only, so a row at 14:30
        ''' on 3 March matches a day of 3 March at midnight.
        ''' </summary>
        Private Shared Function ContainsDateKey(list As EntityDateFormScalarDataList, count As Integer, day As DateTime) As Boolean
            For j As Integer = 0 To count - 1
                If list(j).DateKey.Date = day.Date Then Return True
            Next
            Return False
        End Function


        Public Shared Function SaveEntityDateFormScalarData(EntityDateFormScalarData As EntityDateFormScalarData) As Integer
            Dim result As Integer = -1
            Try
                With EntityDateFormScalarData
                    ' Every value field is sent together, so a save overwrites the string, float,
                    ' integer and money values at once.
                    result = FormsData.qryMMSEntityDateFormScalarData_InsertUpdate(.EntityID, .DateKey, .ExtraKey, .StringValue, .FloatValue, .IntegerValue, .MoneyValue, Nothing, 0, False)
                End With
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return result
        End Function

#End Region

#Region "EntityDateFormStructuredData"

        ''' <summary>
        ''' First matching row only; Nothing when no row matches the three keys.
        ''' </summary>
        Public Shared Function GetEntityDateFormStructuredData(entityID As Long, dateKey As DateTime, extraKey As String) As EntityDateFormStructuredData
            Dim data As EntityDateFormStructuredData
            Try
                Using reader As IDataReader = FormsData.qryMMSEntityDateFormStructuredData_GetByKeys_Reader(entityID, dateKey, extraKey, Nothing)
                    If reader.Read() Then
                        data = New EntityDateFormStructuredData(reader, True)
                    End If
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return data
        End Function

        ''' <summary>
        ''' Returns the stored rows only; unlike the scalar range method, no padding is added for
        ''' days without data.
        ''' </summary>
        Public Shared Function GetEntityDateFormStructuredDataRange(entityID As Long, startDateKey As DateTime, endDateKey As DateTime, extraKey As String) As EntityDateFormStructuredDataList
            Dim datas As EntityDateFormStructuredDataList
            Try
                Using reader As IDataReader = FormsData.qryMMSEntityDateFormStructuredData_GetByKeysRange_Reader(entityID, startDateKey, endDateKey, extraKey, Nothing)
                    datas = New EntityDateFormStructuredDataList(reader, True)
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return datas
        End Function

        ''' <summary>
        ''' Sends entity ID, date key, extra key and contents; the query decides between insert and
        ''' update.
        ''' </summary>
        Public Shared Function SaveEntityDateFormStructuredData(data As EntityDateFormStructuredData) As Integer
            Dim result As Integer = -1
            Try
                With data
                    result = FormsData.qryMMSEntityDateFormStructuredData_InsertUpdate(.EntityID, .DateKey, .ExtraKey, .Contents, Nothing, 0, False)
                End With
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Deletes by the same three keys used to read; the query's return value is passed through,
        ''' and -1 remains only when an exception was handled.
        ''' </summary>
        Public Shared Function DeleteEntityDateFormStructuredData(entityId As Long, dateKey As Date, extraKey As String) As Integer
            Dim result As Integer = -1
            Try
                result = FormsData.qryMMSEntityDateFormStructuredData_DeleteByKeys(entityId, dateKey, extraKey, Nothing, 0, False)
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return result
        End Function

#End Region

#Region "ItemFormStructuredData"

        ''' <summary>
        ''' First matching row only; Nothing when the item has no data under that extra key.
        ''' </summary>
        Public Shared Function GetItemFormStructuredData(itemID As Long, extraKey As String) As ItemFormStructuredData
            Dim data As ItemFormStructuredData
            Try
                Using reader As IDataReader = FormsData.qryMMSItemFormStructuredData_Get_Reader(itemID, extraKey, Nothing)
                    If reader.Read() Then
                        data = New ItemFormStructuredData(reader, True)
                    End If
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return data
        End Function

        ''' <summary>
        ''' Sends item ID, extra key and contents; the query decides between insert and update.
        ''' </summary>
        Public Shared Function SaveItemFormStructuredData(data As ItemFormStructuredData) As Integer
            Dim result As Integer = -1
            Try
                With data
                    result = FormsData.qryMMSItemFormStructuredData_InsertUpdate(.ItemID, .ExtraKey, .Contents, Nothing, 0, False)
                End With
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return result
        End Function
#End Region

    End Class

    ''' <summary>
    ''' Adapts the shared FormService methods to the instance-based IFormService interface; it holds
    ''' no state and inherits FormService's exception handling because it only forwards calls.
    ''' </summary>
    Public Class FormServiceWrapper
        Implements Brinofen.Services.Interfaces.BaseSystem.Forms.IFormService

        Public Function DeleteEntityDateFormStructuredData(entityId As Long, dateKey As Date, extraKey As String) As Integer Implements Brinofen.Services.Interfaces.BaseSystem.Forms.IFormService.DeleteEntityDateFormStructuredData
            Return FormService.DeleteEntityDateFormStructuredData(entityId, dateKey, extraKey)
        End Function

        Public Function SaveEntityDateFormStructuredData(data As Brinofen.BusinessObjects.BaseSystem.Forms.EntityDateFormStructuredData) As Integer Implements Brinofen.Services.Interfaces.BaseSystem.Forms.IFormService.SaveEntityDateFormStructuredData
            Return FormService.SaveEntityDateFormStructuredData(data)
        End Function
    End Class

    ''' <summary>
    ''' Reaches EntityDateAccessor in the Brinofen.SpreadCommands assembly through reflection only, so
    ''' this project needs no compile-time reference to it.
    ''' </summary>
    Public Class SpreadPublicWrapper

        ''' <summary>
        ''' Set once by the shared constructor and read by every instance, so all wrappers share the
        ''' same resolved type, methods and target object.
        ''' </summary>
        Private Shared _entityDateAccessorType As Type
        Private Shared _entityDateAccessor As Object
        ''' <summary>
        ''' Each MethodInfo is resolved against a (Long, Date, Date) signature; GetMethod gives
        ''' Nothing when the type has no public method with that exact signature.
        ''' </summary>
        Private Shared _getSalesTarget As System.Reflection.MethodInfo
        Private Shared _getCustomerCount As System.Reflection.MethodInfo
        Private Shared _getWages As System.Reflection.MethodInfo
        Private Shared _getCOGS As System.Reflection.MethodInfo

        ''' <summary>
        ''' Runs once, before first use of the class. Type.GetType is called with throwOnError True
        ''' and ignoreCase True, so a missing assembly or type throws here, and every later use of
        ''' the class then fails with a TypeInitializationException. Activator.CreateInstance
        ''' requires a public parameterless constructor on the target type.
        ''' </summary>
        Shared Sub New()
            _entityDateAccessorType = Type.GetType("Brinofen.SpreadCommands.Public.EntityDateAccessor, Brinofen.SpreadCommands", True, True)
            _getSalesTarget = _entityDateAccessorType.GetMethod("GetSalesTarget", New Type() {GetType(Long), GetType(Date), GetType(Date)})
            _getCustomerCount = _entityDateAccessorType.GetMethod("GetCustomerCount", New Type() {GetType(Long), GetType(Date), GetType(Date)})
            _getWages = _entityDateAccessorType.GetMethod("GetWages", New Type() {GetType(Long), GetType(Date), GetType(Date)})
            _getCOGS = _entityDateAccessorType.GetMethod("GetCOGS", New Type() {GetType(Long), GetType(Date), GetType(Date)})
            _entityDateAccessor = Activator.CreateInstance(_entityDateAccessorType)
        End Sub

        Public Function GetSalesTarget(entityID As Long, startDate As Date, endDate As Date) As List(Of Decimal)
            ' Invoke boxes the arguments and wraps any exception thrown by the target in a
            ' TargetInvocationException. DirectCast succeeds only when the returned object really
            ' is a List(Of Decimal).
            Return DirectCast(_getSalesTarget.Invoke(_entityDateAccessor, New Object() {entityID, startDate, endDate}), List(Of Decimal))
        End Function

        Public Function GetCustomerCount(entityID As Long, dt As Date) As List(Of KeyValuePair(Of Date, Integer))
            ' Single-day form: passes the same date as start and end, so the range covers one day.
            Return GetCustomerCount(entityID, dt, dt)
        End Function
        Public Function GetCustomerCount(entityID As Long, startDate As Date, endDate As Date) As List(Of KeyValuePair(Of Date, Integer))
            ' The returned object must be exactly List(Of KeyValuePair(Of Date, Integer)) for
            ' DirectCast to succeed.
            Return DirectCast(_getCustomerCount.Invoke(_entityDateAccessor, New Object() {entityID, startDate, endDate}), List(Of KeyValuePair(Of Date, Integer)))
        End Function

        Public Function GetCOGS(entityID As Long, startDate As Date, endDate As Date) As Decimal
            ' The target returns a boxed Decimal, which DirectCast unboxes; a boxed value of any
            ' other numeric type would raise an InvalidCastException.
            Return DirectCast(_getCOGS.Invoke(_entityDateAccessor, New Object() {entityID, startDate, endDate}), Decimal)
        End Function

        Public Function GetWages(entityID As Long, startDate As Date, endDate As Date) As Decimal
            ' Same call pattern as GetCOGS, using the GetWages method resolved in the shared
            ' constructor.
            Return DirectCast(_getWages.Invoke(_entityDateAccessor, New Object() {entityID, startDate, endDate}), Decimal)
        End Function

    End Class

End Namespace

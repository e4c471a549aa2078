' Wraps the business-calendar data calls that insert week and day rows, insert or update year
' rows, and read the current maximum period values. Each method forwards its arguments to one
' query on Brinofen.Data.BusinessCalendar. Any exception goes to the Enterprise Library "Service
' Policy" and is rethrown only when the policy asks for it. GetMaximumValues turns the first
' result row into a dictionary with fixed keys, and fills in defaults when there is no row.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports RENVATEC.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Public Class BusinessCalendarService

#Region "Insert and Update"
	''' <summary>
	''' Insert a week record into the Business Calendar
	''' </summary>
	Public Shared Function BusinessCalendarWeek_Insert(ByVal fiscalYear As String, ByVal weekPeriodNo As Integer, ByVal weekStartDate As DateTime, ByVal weekEndDate As DateTime, ByVal weekPeriodName As String, ByVal quarterNo As Integer, ByVal monthPeriodName As String, ByVal monthPeriodNo As Integer, ByVal sequenceNo As Integer) As Integer
		' -1 is still the result when the query throws and the policy swallows the exception, so
		' callers see the same value as a -1 returned by the query itself.
		Dim result As Integer = -1
		Try
			result = Brinofen.Data.BusinessCalendar.qryRENVATECBusinessCalendarWeek_Insert(fiscalYear, weekPeriodNo, weekStartDate, weekEndDate, weekPeriodName, quarterNo, monthPeriodName, monthPeriodNo, sequenceNo)
		Catch ex As Exception
			' HandleException returns True when the policy requests a rethrow; the bare Throw
			' keeps the original stack trace.
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return result
	End Function

	''' <summary>
	''' Insert a day record into the Business Calendar
	''' </summary>
	Public Shared Function BusinessCalendarDay_Insert(ByVal fiscalYear As String, ByVal weekPeriodNo As Integer, ByVal weekStartDate As DateTime, ByVal weekEndDate As DateTime, ByVal weekPeriodName As String, ByVal quarterNo As Integer, ByVal monthPeriodName As String, ByVal monthPeriodNo As Integer, ByVal sequenceNo As Integer) As Integer
		Dim result As Integer = -1

		Try
			' Takes the same nine week-named parameters as the week insert and passes them
			' unchanged to the day query.
			result = Brinofen.Data.BusinessCalendar.qryRENVATECBusinessCalendarDay_Insert(fiscalYear, weekPeriodNo, weekStartDate, weekEndDate, weekPeriodName, quarterNo, monthPeriodName, monthPeriodNo, sequenceNo)
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return result
	End Function

	''' <summary>
	''' Insert or update a year record in the Business Calendar
	''' </summary>
	Public Shared Function BusinessCalendarYear_InsertUpdate(ByVal fiscalYear As String, ByVal weekPeriodNo As Integer, ByVal weekStartDate As DateTime, ByVal weekEndDate As DateTime, ByVal weekPeriodName As String, ByVal quarterNo As Integer, ByVal monthPeriodName As String, ByVal monthPeriodNo As Integer, ByVal sequenceNo As Integer) As Integer
		Dim result As Integer = -1
		Try
			' One call serves both insert and update; the query decides which applies and returns
			' its own integer result.
			result = Brinofen.Data.BusinessCalendar.qryRENVATECBusinessCalendarYear_InsertUpdate(fiscalYear, weekPeriodNo, weekStartDate, weekEndDate, weekPeriodName, quarterNo, monthPeriodName, monthPeriodNo, sequenceNo)
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return result
	End Function
#End Region

#Region "Business Values"
       ''' <summary>
       ''' Both branches add the same four keys (SequenceCode, PeriodNo, PeriodEndDate, FiscalYear),
       ''' so callers can index them without checking ContainsKey.
       ''' </summary>
       Public Shared Function GetMaximumValues() As Dictionary(Of String, Object)
           Dim dataSet As DataSet = Nothing
           Dim data As New Dictionary(Of String, Object)
           Try
               dataSet = Brinofen.Data.BusinessCalendar.qryRENVATECPeriodDetail_GetMaximumValues()
           Catch ex As Exception
               ' If the exception is swallowed, dataSet stays Nothing and the row lookup below
               ' decides whether the defaults are used.
               If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
           End Try

           Dim row As DataRow = ServicesUtility.GetFirstRow(dataSet)
           ' With no row, the numbers default to 0, the date is whatever MxDataUtility returns for
           ' DBNull, and the fiscal year is empty.
           If row Is Nothing Then
               data.Add("SequenceCode", 0)
               data.Add("PeriodNo", 0)
               data.Add("PeriodEndDate", MxDataUtility.DateTimeValue(DBNull.Value))
               data.Add("FiscalYear", String.Empty)
               Return data
           End If
           data.Add("SequenceCode", MxDataUtility.IntegerValue(row("SequenceCode"), 0))
           data.Add("PeriodNo", MxDataUtility.IntegerValue(row("PeriodNo"), 0))
           ' The column names differ from the keys: iPeriodEnd_dt becomes PeriodEndDate and
           ' sFiscalyear becomes FiscalYear.
           data.Add("PeriodEndDate", MxDataUtility.DateTimeValue(row("iPeriodEnd_dt")))
           data.Add("FiscalYear", MxDataUtility.StringValue(row("sFiscalyear"), String.Empty))
           Return data
       End Function
#End Region

End Class

' Turns a list of business objects into a DataTable report with one row per object, followed by a
' sum row and an average row. EvaluateExpressions builds columns from the field descriptions and
' the application's formulas, then copies each object's Items into a row. It fills the totals
' through the private helpers AddToSum and CalculateAverage. A leading row-type column tells each
' data row apart from the totals. TryParseExpression checks a formula against the same field
' names, and both methods turn DataTable expression errors into a message or an
' MxEvaluationException.
Imports System.Collections.Generic
Imports Brinofen.Common.Domain
Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities
Imports System.Linq

Public Class EvaluationService

    ''' <summary>
    ''' Name of the first column, which holds a RowType value on every row so callers can tell data
    ''' rows from the appended totals.
    ''' </summary>
    Public Const RowTypeColumnName As String = "Row Type"

    Public Enum RowType
        Data = 0
        [Sum] = 1
        Average = 2
    End Enum

    Public Shared Function EvaluateExpressions(ByVal fieldInfo As FieldInformation(), ByVal businessObjects As List(Of EntityBase), ByVal formulas As FormulaList) As DataTable

        Dim dataTable As New DataTable

        'This first column will be used to store the row type - data, sum, average
        dataTable.Columns.Add(RowTypeColumnName, GetType(RowType))

        For Each info As FieldInformation In fieldInfo
            Dim dataColumn As New DataColumn(info.Name, info.DataType)
            dataTable.Columns.Add(dataColumn)
        Next

        'Now add any formulas passed in from the application 
        Try
            For Each formula As BusinessObjects.Formula In formulas
                ' Formula columns are DataTable expression columns typed Decimal, computed from
                ' each row's own values, so on the sum and average rows they evaluate against the
                ' totals rather than being summed. A bad expression fails here, before any rows
                ' exist.
                dataTable.Columns.Add(formula.FormulaName, GetType(Decimal), formula.Formula)
            Next
        Catch ex As System.Data.SyntaxErrorException
            Throw New MxEvaluationException(ex.Message, ex)
        Catch ex As System.Data.EvaluateException
            Throw New MxEvaluationException(ex.Message, ex)
        End Try

        'Now iterate over the business objects adding a row to the data table 
        Dim dr As DataRow
        For Each bo As EntityBase In businessObjects
            dr = dataTable.NewRow
            dr(RowTypeColumnName) = RowType.Data

            ' Each key in Items must name a field or formula column, or the DataRow indexer
            ' throws; fields absent from Items stay DBNull.
            For Each key As String In bo.Items.Keys
                dr(key) = bo.Items(key)
            Next

            'Now add the row to the data table
            dataTable.Rows.Add(dr)
        Next

        'Finally, we'll iterate over the different columns and build the sum and average
        'rows
        Dim sumRow As DataRow = dataTable.NewRow
        sumRow(RowTypeColumnName) = RowType.Sum

        Dim avgRow As DataRow = dataTable.NewRow
        avgRow(RowTypeColumnName) = RowType.Average

        ' Only fieldInfo columns get totals: numeric columns are summed and averaged, String and
        ' Date columns get empty or minimum placeholders, and other types stay DBNull on both
        ' rows.
        For Each fieldName As FieldInformation In fieldInfo

            'OK, get the current type
            If TypeIsNumeric(fieldName.DataType) Then
                'Set the value to zero on the sum row
                sumRow(fieldName.Name) = 0

                'Add up the values in the business objects
                For Each row As DataRow In dataTable.Rows
                    ' The sum and average rows are not in Rows yet, so this loop and the count
                    ' below cover only data rows; Integer values 2, 4 and 9 give sum 15 and
                    ' average 15 / 3 = 5.
                    AddToSum(sumRow(fieldName.Name), row(fieldName.Name), fieldName.DataType)
                Next
                ' With no data rows the sum stays 0 and the average cell stays DBNull.
                If dataTable.Rows.Count > 0 Then
                    CalculateAverage(avgRow(fieldName.Name), sumRow(fieldName.Name), dataTable.Rows.Count, fieldName.DataType)
                End If
            ElseIf fieldName.DataType Is GetType(String) Then
                sumRow(fieldName.Name) = String.Empty
                avgRow(fieldName.Name) = String.Empty
            ElseIf fieldName.DataType Is GetType(Date) Then
                sumRow(fieldName.Name) = Date.MinValue
                avgRow(fieldName.Name) = Date.MinValue
            End If
        Next

        dataTable.Rows.Add(sumRow)
        dataTable.Rows.Add(avgRow)

        Return dataTable

    End Function

    Private Shared Function TypeIsNumeric(ByVal dataType As Type) As Boolean
        Return (dataType Is GetType(Decimal) OrElse dataType Is GetType(Double) OrElse dataType Is GetType(Single) OrElse dataType Is GetType(Long) OrElse dataType Is GetType(Integer))
    End Function

    ''' <summary>
    ''' Both values are converted to the column type before adding; a type outside these five leaves
    ''' sum unchanged.
    ''' </summary>
    Private Shared Sub AddToSum(ByRef sum As Object, ByVal current As Object, ByVal dataType As Type)
        If dataType Is GetType(Decimal) Then
            sum = CDec(sum) + CDec(current)
        ElseIf dataType Is GetType(Double) Then
            sum = CDbl(sum) + CDbl(current)
        ElseIf dataType Is GetType(Single) Then
            sum = CSng(sum) + CSng(current)
        ElseIf dataType Is GetType(Int64) Then
            sum = CLng(sum) + CLng(current)
        ElseIf dataType Is GetType(Int32) Then
            sum = CInt(sum) + CInt(current)
        End If
    End Sub

    ''' <summary>
    ''' Integer and Long sums are divided as Double, so a sum of 7 over 2 rows gives 3.5, not an
    ''' integer quotient.
    ''' </summary>
    Private Shared Sub CalculateAverage(ByRef avg As Object, ByVal sum As Object, ByVal count As Integer, ByVal dataType As Type)
        If dataType Is GetType(Decimal) Then
            avg = CDec(sum) / CDec(count)
        ElseIf dataType Is GetType(Double) Then
            avg = CDbl(sum) / CDbl(count)
        ElseIf dataType Is GetType(Single) Then
            avg = CSng(sum) / CSng(count)
        ElseIf dataType Is GetType(Int32) Then
            avg = CDbl(CInt(sum)) / CDbl(count)
        ElseIf dataType Is GetType(Int64) Then
            avg = CDbl(CLng(sum)) / CDbl(count)
        End If
    End Sub

    ''' <summary>
    ''' Adds the expression as a column on a throwaway table holding only the field names, so the
    ''' DataTable parser reports syntax and unknown-name errors without any data. Returns True and
    ''' leaves message untouched on success; on failure message gets the parser's text.
    ''' </summary>
    Public Shared Function TryParseExpression(ByVal fields As FieldInformation(), ByVal expression As String, ByRef message As String) As Boolean

        'We need to build an empty data table and try to add the expression to that
        Dim dataTable As New DataTable

        For Each field As FieldInformation In fields
            dataTable.Columns.Add(field.Name)
        Next

        Try
            dataTable.Columns.Add("test", GetType(Object), expression)
            Return True

        Catch ex As System.Data.SyntaxErrorException
            message = ex.Message
        Catch ex As System.Data.EvaluateException
            message = ex.Message
        End Try

        Return False
    End Function

End Class

''' <summary>
''' Thrown by EvaluateExpressions when a formula cannot be parsed or evaluated, carrying the
''' DataTable's message and the original exception.
''' </summary>
Public Class MxEvaluationException
    Inherits MxException

    Public Sub New()
        MyBase.New("Cannot evaluate expression")
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As Exception)
        MyBase.New(message, inner)
    End Sub
End Class

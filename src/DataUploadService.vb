Imports System.Web
Imports Brinofen.Services.Interfaces

''' <summary>
''' Utilities class to hold methods that assist in the uploading of data
''' from other sources, like Excel.
''' </summary>
Public Class DataUploadService

    ''' <summary>
    ''' The handler receives the values as one string joined by the given delimiter. Only the first
    ''' column of the first table in the DataSet it returns is read.
    ''' </summary>
    Public Delegate Function GetInvalidDataDelegate(processingDataListStr As String, delimiter As String) As DataSet
    ''' <summary>
    ''' Validates a list of store numbers provided to ensure each store number
    ''' exists and it does not correspond to an episerver store
    ''' </summary>
    ''' <param name="dt">The datatable that holds the stores that will be checked</param>
    ''' <returns>A list containing all the invalid store numbers provided</returns>
    Public Shared Function GetInvalidStoreNumbers(ByVal dt As System.Data.DataTable) As List(Of String)

        Return GetInvalidValues(dt, 0, AddressOf EntityService.GetInvalidStoreNumbers, False)

    End Function

    Public Shared Function GetInvalidWeekEndingDates(ByVal dt As System.Data.DataTable) As List(Of String)

        Return GetInvalidValues(dt, 1, AddressOf EntityService.GetInvalidWeekEndingDates, True)

    End Function

    ''' <summary>
    ''' Values from column idx are trimmed and joined with commas, e.g. "12 " and " 34" become
    ''' "12,34". An empty table passes "" to the lookup.
    ''' </summary>
    Private Shared Function GetInvalidValues(ByVal dt As System.Data.DataTable, ByVal idx As Integer, ByVal getInvalidDataMethod As GetInvalidDataDelegate, ByVal IsDate As Boolean) As List(Of String)
        Dim dataList As String = ""
        Dim currentLine As Integer = 0

        For Each row As DataRow In dt.Rows
            currentLine += 1
            ' "And" binds tighter than "OrElse", so a date column keeps only values that pass
            ' CheckIsValidDate, and any other column keeps every value. Date values that fail the
            ' format check never reach the lookup, so they never appear in the returned list.
            If IsDate And CheckIsValidDate(row, idx, currentLine) OrElse Not IsDate Then
                If dataList = "" Then
                    dataList = row(idx).ToString.Trim
                Else
                    dataList += "," & row(idx).ToString.Trim
                End If
            End If

        Next

        Dim invalidValuesList As List(Of String) = New List(Of String)

        Dim ds As DataSet = getInvalidDataMethod(dataList, ",")
        For Each row As DataRow In ds.Tables(0).Rows
            invalidValuesList.Add(row(0).ToString())
        Next

        Return invalidValuesList

    End Function

    Public Shared Function CheckValueInInvalidDataList(ByRef row As DataRow, idx As Integer, currentLine As Integer, invalidList As List(Of String)) As Boolean
        ' The match is exact and case-sensitive on the trimmed cell text, trimmed as in
        ' GetInvalidValues.
        If invalidList.Contains(row(idx).ToString().Trim()) Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Shared Function CheckIsValidDate(row As DataRow, idx As Integer, currentLine As Integer) As Boolean
        Dim parsedDate As DateTime
        ' Only the exact "yyyy/MM/dd" form under the invariant culture is accepted, and years
        ' before 1900 are rejected.
        If Not DateTime.TryParseExact(row(idx).ToString(), "yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, parsedDate) OrElse parsedDate.Year < 1900 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Shared Function CheckIsDecimalAmount(ByRef row As DataRow, idx As Integer, currentLine As Integer) As Boolean
        Dim decimalAmount As Decimal
        ' Parsing uses the current culture, so group and decimal separators depend on the server
        ' locale.
        If Not Decimal.TryParse(row(idx).ToString(), decimalAmount) Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Shared Function CheckIsNotDuplicate(dt As DataTable, ByRef row As DataRow, currentLine As Integer) As Boolean
        Dim dupCount As Integer = 0
        For Each r As DataRow In dt.Rows
            ' Every row matches itself once, so only a second match on the first three columns
            ' means a real duplicate.
            If r(0).ToString() = row(0).ToString() And r(1).ToString() = row(1).ToString() And r(2).ToString() = row(2).ToString() Then
                dupCount += 1
                If dupCount = 2 Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function

End Class

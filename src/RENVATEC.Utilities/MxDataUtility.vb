Imports System.Globalization

Namespace Global.RENVATEC.Utilities

    ''' <summary>
    ''' Reads values that come back from the database: a NULL (DBNull or Nothing), or a column or key
    ''' that isn't there, gives the default; any other value is converted to the type asked for.
    ''' </summary>
    Public Class MxDataUtility

        Public Const PollDate As String = "PollDate"

        ''' <summary>
        ''' A row that is Nothing, or whose table lacks the column, gives defaultValue instead of
        ''' throwing. Otherwise the cell goes through ValueOf, so DBNull also gives defaultValue.
        ''' </summary>
        Public Shared Function TryGetValueFromRow(Of T)(ByVal row As DataRow, ByVal columnName As String, Optional ByVal defaultValue As T = Nothing) As T
            If row Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return defaultValue
            Return ValueOf(row(columnName), defaultValue)
        End Function

        Public Shared Function TryGetValueFromReader(Of T)(ByVal reader As IDataReader, ByVal columnName As String, Optional ByVal defaultValue As T = Nothing) As T
            ' Scans the columns by name, ignoring case, and the first match wins. The value comes
            ' from the current record, so the reader must already be on a row.
            For i As Integer = 0 To reader.FieldCount - 1
                If String.Equals(reader.GetName(i), columnName, StringComparison.OrdinalIgnoreCase) Then Return ValueOf(reader.GetValue(i), defaultValue)
            Next
            Return defaultValue
        End Function

        Public Shared Function TryGetValueFromDictionary(Of T)(ByVal dictionary As IDictionary(Of String, Object), ByVal key As String, Optional ByVal defaultValue As T = Nothing) As T
            Dim value As Object = Nothing
            ' The lookup uses the dictionary's own key comparer. A stored Nothing or DBNull still
            ' gives defaultValue through ValueOf.
            If dictionary Is Nothing OrElse Not dictionary.TryGetValue(key, value) Then Return defaultValue
            Return ValueOf(value, defaultValue)
        End Function

        Public Shared Function LongValue(ByVal value As Object, Optional ByVal defaultValue As Long = 0) As Long
            Return ValueOf(value, defaultValue)
        End Function

        Public Shared Function IntegerValue(ByVal value As Object, Optional ByVal defaultValue As Integer = 0) As Integer
            Return ValueOf(value, defaultValue)
        End Function

        Public Shared Function DoubleValue(ByVal value As Object, Optional ByVal defaultValue As Double = 0.0) As Double
            Return ValueOf(value, defaultValue)
        End Function

        Public Shared Function DecimalValue(ByVal value As Object, Optional ByVal defaultValue As Decimal = 0D) As Decimal
            Return ValueOf(value, defaultValue)
        End Function

        Public Shared Function BooleanValue(ByVal value As Object, Optional ByVal defaultValue As Boolean = False) As Boolean
            Return ValueOf(value, defaultValue)
        End Function

        ''' <summary>
        ''' Any non-null value is converted with ChangeType; for example, 42 gives "42", while
        ''' DBNull gives the "" default.
        ''' </summary>
        Public Shared Function StringValue(ByVal value As Object, Optional ByVal defaultValue As String = "") As String
            Return ValueOf(value, defaultValue)
        End Function

        ''' <summary>
        ''' The default Nothing is DateTime.MinValue, the same value as MxConstants.DATETIME_NULL.
        ''' </summary>
        Public Shared Function DateTimeValue(ByVal value As Object, Optional ByVal defaultValue As DateTime = Nothing) As DateTime
            Return ValueOf(value, defaultValue)
        End Function

        Public Shared Function CoalesceDouble(ByVal value As Object, ByVal defaultValue As Double) As Double
            Return ValueOf(value, defaultValue)
        End Function

        ''' <summary>
        ''' A value already of type T is returned as it is. For example, an Integer 5 asked for as
        ''' Long is not a Long, so ChangeType turns it into 5L.
        ''' </summary>
        Private Shared Function ValueOf(Of T)(ByVal value As Object, ByVal defaultValue As T) As T
            If value Is Nothing OrElse IsDBNull(value) Then Return defaultValue
            If TypeOf value Is T Then Return DirectCast(value, T)
            ' ChangeType targets the underlying type when T is Nullable, because it cannot convert
            ' to Nullable itself. The invariant culture makes "1.5" become 1.5 whatever the
            ' thread's culture. A value that cannot be converted throws FormatException,
            ' InvalidCastException or OverflowException.
            Return DirectCast(Convert.ChangeType(value, If(Nullable.GetUnderlyingType(GetType(T)), GetType(T)), CultureInfo.InvariantCulture), T)
        End Function

    End Class

End Namespace

Imports System.Data.SqlClient
Imports System.Reflection

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' What the repositories share: procedure parameters from their arguments (an object gives one
    ''' per simple property, a list one comma-separated value) and objects filled from the columns
    ''' of the rows read, by property name.
    ''' </summary>
    Friend Module RepositoryMapper

        ''' <summary>
        ''' names is a comma-separated list matched to values by position and is not trimmed, so "a,
        ''' b" makes the second name "@ b". An object value takes its names from its properties
        ''' instead of its slot, but the slot must still exist so later values line up.
        ''' </summary>
        Friend Function Parameters(ByVal names As String, ByVal ParamArray values() As Object) As SqlParameter()
            Dim result As New List(Of SqlParameter)
            Dim parameterNames() As String = names.Split(","c)
            For i As Integer = 0 To values.Length - 1
                Dim value As Object = values(i)
                ' Nothing and simple types are tested first, so a String, which is also
                ' IEnumerable, is sent whole rather than split into characters; Byte() likewise
                ' stays one value.
                If value Is Nothing OrElse IsSimple(value.GetType()) Then
                    Add(result, parameterNames(i), value)
                ElseIf TypeOf value Is IEnumerable Then
                    ' A list becomes one text value: {1, 2, 3} gives "1,2,3", an empty list gives
                    ' "", and a Nothing element leaves a gap, e.g. {1, Nothing, 3} gives "1,,3".
                    Add(result, parameterNames(i), String.Join(",", CType(value, IEnumerable).Cast(Of Object)()))
                Else
                    For Each prop As PropertyInfo In value.GetType().GetProperties(BindingFlags.Public Or BindingFlags.Instance)
                        ' Only readable, non-indexed properties of simple type become parameters;
                        ' nested objects and collections are skipped.
                        If prop.CanRead AndAlso prop.GetIndexParameters().Length = 0 AndAlso IsSimple(prop.PropertyType) Then
                            Add(result, prop.Name, prop.GetValue(value, Nothing))
                        End If
                    Next
                End If
            Next
            Return result.ToArray()
        End Function

        ''' <summary>The first row as a T, Nothing when there is none.</summary>
        Friend Function ReadObject(Of T)(ByVal reader As IDataReader) As T
            ' Only the first row is consumed. For a value-type T, Nothing is its default, so an
            ' Integer T returns 0 both when there is no row and when the row holds 0.
            If Not reader.Read() Then Return Nothing
            Return CType(Fill(GetType(T), reader), T)
        End Function

        ''' <summary>All rows, each added to a new TList (a dictionary takes the first two columns).</summary>
        Friend Function ReadList(Of TList)(ByVal reader As IDataReader) As TList
            ' A list that is a DataTable loads the reader's rows through its own constructor.
            If GetType(DataTable).IsAssignableFrom(GetType(TList)) Then Return CType(Activator.CreateInstance(GetType(TList), reader), TList)
            ' Passing True allows a non-public parameterless constructor.
            Dim list As Object = Activator.CreateInstance(GetType(TList), True)
            ' The first public Add with one or two parameters sets the mode: List(Of T).Add fills
            ' one object per row, and Dictionary(Of K, V).Add(key, value) takes column 0 as key
            ' and column 1 as value. A type with neither makes First throw.
            Dim add As MethodInfo = GetType(TList).GetMethods().First(Function(m) m.Name = "Add" AndAlso m.GetParameters().Length <= 2 AndAlso m.GetParameters().Length > 0)
            Dim types() As ParameterInfo = add.GetParameters()
            While reader.Read()
                If types.Length = 2 Then
                    ' Dictionary.Add rejects duplicate keys, so a repeated value in column 0
                    ' throws, wrapped by Invoke.
                    add.Invoke(list, {ConvertValue(reader(0), types(0).ParameterType), ConvertValue(reader(1), types(1).ParameterType)})
                Else
                    add.Invoke(list, {Fill(types(0).ParameterType, reader)})
                End If
            End While
            Return CType(list, TList)
        End Function

        Private Function Fill(ByVal type As Type, ByVal reader As IDataReader) As Object
            ' A simple target reads only column 0, so a list of Integer built from a three-column
            ' query keeps just the first column.
            If IsSimple(type) Then Return ConvertValue(reader(0), type)
            Dim item As Object = Activator.CreateInstance(type, True)
            For i As Integer = 0 To reader.FieldCount - 1
                ' Columns match properties by name, ignoring case, so column "reportid" fills
                ' ReportId. A column with no writable match, or a DBNull value, is skipped and the
                ' property keeps its constructor value.
                Dim prop As PropertyInfo = type.GetProperty(reader.GetName(i), BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                If prop IsNot Nothing AndAlso prop.CanWrite AndAlso Not reader.IsDBNull(i) Then
                    prop.SetValue(item, ConvertValue(reader(i), prop.PropertyType), Nothing)
                End If
            Next
            Return item
        End Function

        Private Function ConvertValue(ByVal value As Object, ByVal type As Type) As Object
            Dim target As Type = If(Nullable.GetUnderlyingType(type), type)
            ' A missing value becomes the default for a non-nullable value type (DBNull gives 0
            ' for Integer, False for Boolean) and Nothing for a Nullable or reference type.
            If value Is Nothing OrElse IsDBNull(value) Then Return If(target Is type AndAlso type.IsValueType, Activator.CreateInstance(type), Nothing)
            If target.IsEnum Then Return [Enum].ToObject(target, value)
            If target Is GetType(Guid) AndAlso TypeOf value Is String Then Return New Guid(CStr(value))
            If target Is GetType(Object) OrElse target.IsInstanceOfType(value) Then Return value
            ' Anything else goes through Convert.ChangeType, e.g. a Long column into an Integer
            ' property; a value out of range, such as 3000000000 into Integer, throws
            ' OverflowException.
            Return Convert.ChangeType(value, target)
        End Function

        Private Function IsSimple(ByVal type As Type) As Boolean
            Dim t As Type = If(Nullable.GetUnderlyingType(type), type)
            ' Decimal, DateTime and the other listed types appear because IsPrimitive excludes
            ' them. Nullable wrappers count as their underlying type, and unlisted types such as
            ' DateTimeOffset are treated as objects.
            Return t.IsPrimitive OrElse t.IsEnum OrElse t Is GetType(String) OrElse t Is GetType(Decimal) OrElse t Is GetType(DateTime) OrElse
                t Is GetType(Guid) OrElse t Is GetType(TimeSpan) OrElse t Is GetType(Byte())
        End Function

        Private Sub Add(ByVal parameters As List(Of SqlParameter), ByVal name As String, ByVal value As Object)
            ' The first value for a name wins and later duplicates are dropped, compared ignoring
            ' case, so Parameters("id", 5, obj) ignores obj.Id.
            If parameters.Exists(Function(p) String.Equals(p.ParameterName, "@" & name, StringComparison.OrdinalIgnoreCase)) Then Return
            ' Nothing is sent as DBNull.Value because an SqlParameter whose Value is Nothing is
            ' not sent as SQL NULL.
            parameters.Add(New SqlParameter("@" & name, If(value, DBNull.Value)))
        End Sub

    End Module

End Namespace

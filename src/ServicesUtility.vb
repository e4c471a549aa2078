Imports Brinofen.Data
Imports RENVATEC.Utilities
Imports System.Data
Imports System.Security.Cryptography
Imports System.Xml.Serialization
Imports Brinofen.Services.Interfaces
Imports MxItemDescriptor = Brinofen.MdxData.DataHelper.MxDataViewItemDescriptor
Imports Brinofen.Data.Core
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ServicesUtility

    ''' <summary>
    ''' Exposes the shared DataSetHasRows through IServicesUtility, so callers can depend on the
    ''' interface rather than the shared method.
    ''' </summary>
    Public Class ServiceUtilityWrapper
        Implements IServicesUtility

        Public Function DataSetHasRows(ds As System.Data.DataSet) As Boolean Implements IServicesUtility.DataSetHasRows
            Return ServicesUtility.DataSetHasRows(ds)
        End Function

    End Class

    ''' <summary>Determines if a dataset is valid.</summary>
    ''' <param name="ds">The DataSet to check.</param>
    ''' <returns>Returns false if the dataset is nothing, has no tables, or is missing the row collection, true otherwise.</returns>
    Public Shared Function DataSetValid(ByVal ds As DataSet) As Boolean
        ' OrElse stops at the first true test, so Tables(0) is only indexed once a table is
        ' known to exist. Only the first table is checked, and a table with zero rows still
        ' counts as valid.
        If (ds Is Nothing OrElse ds.Tables Is Nothing OrElse ds.Tables.Count = 0 OrElse ds.Tables(0).Rows Is Nothing) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>Determines if a dataset is valid AND contains at least one row.</summary>
    ''' <param name="ds">The DataSet to check.</param>
    ''' <returns>Returns false if the dataset is nothing, has no tables, contains no rows, and is missing the row collection, true otherwise.</returns>
    Public Shared Function DataSetHasRows(ByVal ds As DataSet) As Boolean
        ' DataSetValid runs first, so Rows.Count is never read on a null or tableless set.
        If DataSetValid(ds) AndAlso ds.Tables(0).Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>Returns the first row in the dataset.</summary>
    ''' <param name="ds">The DataSet to examine.</param>
    ''' <returns>Returns the first found DataRow of the table, nothing if no rows exist.</returns>
    ''' <remarks>Assumes first table.</remarks>
    Public Shared Function GetFirstRow(ByVal ds As DataSet) As DataRow
        ' A null set, a set with no tables and an empty table all give Nothing, so callers
        ' cannot tell these cases apart.
        If DataSetHasRows(ds) Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>Converts a DBNull value to its closest vb equivelant based on the type variable.</summary>
    ''' <param name="dbField">The DBNull to convert.</param>
    ''' <param name="type">The type to return.</param>
    ''' <returns>Returns a type casted default DB null value. If it cannot cast to the type, the return value will be null.</returns>
    ''' <remarks>This is brittle, you can't be sure that the type returned by the database matches your type code, which is determined by datamodel. It also may not cast to the proper type, this will cause an exception. Use it with caution.</remarks>
    Public Overloads Shared Function ConvertDBNull(ByVal dbField As Object, ByVal type As TypeCode) As Object
        ' Any value that is not DBNull, including Nothing, is returned as-is without
        ' conversion. The type code only matters for DBNull.
        If (dbField IsNot DBNull.Value) Then
            Return dbField
        Else
            ' Numeric types get their MinValue as a marker, e.g. Int32 gives -2147483648.
            ' String, Decimal, Boolean and every other code fall to Case Else and give
            ' Nothing.
            Select Case type
                Case TypeCode.Int16
                    Return Short.MinValue
                Case TypeCode.Int32
                    Return Integer.MinValue
                Case TypeCode.Int64
                    Return Long.MinValue
                Case TypeCode.Double
                    Return Double.MinValue
                Case TypeCode.Single
                    Return Single.MinValue
                Case TypeCode.DateTime
                    Return MxConstants.DATE_NULL
                Case Else
                    Return Nothing
            End Select
        End If
    End Function

    ''' <summary> If the specified dbField is <c>DBNull</c>, returns the specified defaultValue. Otherwise
    ''' returns dbField converted to an integer.</summary>
    '''
    ''' <param name="dbField">The database value to convert to an integer.</param>
    ''' <param name="defaultValue">The value to return if <paramref name="dbField" /> is <c>DBNull</c>.</param>
    ''' <returns> Returns an Integer</returns>
    Public Overloads Shared Function ConvertDBNull(ByVal dbField As Object, ByVal defaultValue As Integer) As Integer
        Try
            ' Nothing is not DBNull, so it reaches CInt, which turns it into 0. Fractions
            ' round to even, e.g. 2.5 gives 2. A text value such as "abc" throws and lands in
            ' the catch.
            If (dbField IsNot DBNull.Value) Then
                Return CInt(dbField)
            Else
                Return defaultValue
            End If
        Catch ex As Exception
            ' HandleException returns True when the policy asks for a rethrow. Otherwise the
            ' error is swallowed and defaultValue is returned.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
            Return defaultValue
        End Try
    End Function

    ''' <summary>
    ''' If the specified dbField is <c>DBNull</c>, returns the specified defaultValue. Otherwise
    ''' returns dbField converted to a string.
    ''' </summary>
    ''' <param name="dbField">The database value to convert to a string.</param>
    ''' <param name="defaultValue">The value to return if the string is empty.</param>
    ''' <returns>Returns a string</returns>
    Public Overloads Shared Function ConvertDBNull(ByVal dbField As Object, Optional ByVal defaultValue As String = "") As String
        Try
            ' An empty string from the database is returned as-is; defaultValue is only used
            ' for DBNull. A Nothing dbField throws on ToString and is routed through the
            ' policy.
            If (dbField IsNot DBNull.Value) Then
                Return dbField.ToString()
            Else
                Return defaultValue
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
            Return defaultValue
        End Try
    End Function

    ''' <summary>
    '''  This function was implemented to move the call from the static
    '''  DataHelper.CreateCustomDataValue() to a ServicesUtility function
    '''  so that it can be mocked for the sake of unit testing
    ''' </summary>
    Shared Function CreateASCustomDataValue() As String
        Return MdxData.DataHelper.CreateCustomDataValue()
    End Function

End Class

Imports System.Reflection
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>Orders lists of order lines: by a named property, or by the sort a store saved for a vendor.</summary>
Public Class SortOrderService

    Public Enum SortDirection
        Ascending = 0
        Descending = 1
    End Enum

    ''' <summary>
    ''' Sorts by the property, then by thenByProperty for equal values. An unknown property name
    ''' sorts by thenByProperty alone; Nothing values come first. Lines kept as EntityBase sort by their Items.
    ''' </summary>
    Public Shared Sub SortListByProperty(Of T)(ByVal list As List(Of T), ByVal propertyName As String, ByVal direction As SortDirection, ByVal thenByProperty As String)
        Dim sign As Integer = If(direction = SortDirection.Descending, -1, 1)
        list.Sort(Function(a, b)
                      Dim result As Integer = sign * Compare(ValueOf(a, propertyName), ValueOf(b, propertyName))
                      If result = 0 Then result = sign * Compare(ValueOf(a, thenByProperty), ValueOf(b, thenByProperty))
                      Return result
                  End Function)
    End Sub

    ''' <summary>The property's value, else the column of that name in an EntityBase's Items.</summary>
    Private Shared Function ValueOf(ByVal item As Object, ByVal name As String) As Object
        If name Is Nothing Then Return Nothing
        Dim [property] As PropertyInfo = item.GetType().GetProperty(name)
        If [property] IsNot Nothing Then Return [property].GetValue(item, Nothing)
        Dim value As Object = Nothing
        If TypeOf item Is EntityBase Then DirectCast(item, EntityBase).Items.TryGetValue(name, value)
        Return If(IsDBNull(value), Nothing, value)
    End Function

    Private Shared Function Compare(ByVal x As Object, ByVal y As Object) As Integer
        If x Is Nothing Then Return If(y Is Nothing, 0, -1)
        If y Is Nothing Then Return 1
        If TypeOf x Is String Then Return String.Compare(CStr(x), CStr(y), StringComparison.CurrentCultureIgnoreCase)
        Return CType(x, IComparable).CompareTo(y)
    End Function

    ''' <summary>Applies the column and direction the store saved for the vendor; by Description when it saved none.</summary>
    Public Shared Sub SortEntityBaseList(Of T)(ByVal list As List(Of T), ByVal vendorID As Long, ByVal entityID As Long)
        Dim column As String = "Description"
        Dim direction As SortDirection = SortDirection.Ascending
        Using reader As IDataReader = SortOrderData.qryMMSSortOrder_GetByVendorEntity_Reader(vendorID, entityID)
            If reader.Read() Then
                column = CType(CInt(reader("SortColumn")), SortOrderList.SortColumn).ToString()
                direction = CType(CInt(reader("SortDirection")), SortDirection)
            End If
        End Using
        SortListByProperty(list, column, direction, "Description")
    End Sub

End Class

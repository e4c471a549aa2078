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
    ''' sorts by thenByProperty alone; Nothing values come first.
    ''' </summary>
    Public Shared Sub SortListByProperty(Of T)(ByVal list As List(Of T), ByVal propertyName As String, ByVal direction As SortDirection, ByVal thenByProperty As String)
        Dim first As PropertyInfo = GetType(T).GetProperty(propertyName)
        Dim second As PropertyInfo = GetType(T).GetProperty(thenByProperty)
        Dim sign As Integer = If(direction = SortDirection.Descending, -1, 1)
        list.Sort(Function(a, b)
                      Dim result As Integer = If(first Is Nothing, 0, sign * Compare(first.GetValue(a, Nothing), first.GetValue(b, Nothing)))
                      If result = 0 AndAlso second IsNot Nothing Then result = sign * Compare(second.GetValue(a, Nothing), second.GetValue(b, Nothing))
                      Return result
                  End Function)
    End Sub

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

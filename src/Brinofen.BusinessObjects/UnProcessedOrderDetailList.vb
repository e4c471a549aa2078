Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A sales order line not yet processed. Its columns are kept in Items.</summary>
    Public Class UnProcessedOrderDetail
        Inherits EntityBase

        ''' <summary>
        ''' Looked up in Items by key, with the fallback CType(Nothing, Long), which is 0.
        ''' </summary>
        Public ReadOnly Property VendorID As Long
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "VendorID", CType(Nothing, Long))
            End Get
        End Property

        ''' <summary>
        ''' Copies every column of the current row into Items under its column name, so the object
        ''' holds whatever the query returns. SQL NULLs arrive from GetValue as DBNull.Value, not
        ''' Nothing.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            For i As Integer = 0 To reader.FieldCount - 1
                Items(reader.GetName(i)) = reader.GetValue(i)
            Next
        End Sub

    End Class

    Public Class UnProcessedOrderDetailList
        Inherits List(Of UnProcessedOrderDetail)

        ''' <summary>
        ''' This list has no parameterless form, so it is always built from a reader.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New UnProcessedOrderDetail(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace

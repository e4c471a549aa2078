Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A supply order line as shown for receiving, with whether substitutes exist. Its columns are kept in Items; the properties read and write them there.</summary>
    Public Class ReceiveOrderDetail
        Inherits EntityBase

        ''' <summary>
        ''' Each property reads and writes the Items entry whose key is the property name. The
        ''' getter's default argument is the type's default, 0 or False.
        ''' </summary>
        Public Property EntityID As Long
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "EntityID", CType(Nothing, Long))
            End Get
            Set(ByVal value As Long)
                ' Setting replaces any value stored under the key, including one copied from a
                ' row.
                Items("EntityID") = value
            End Set
        End Property

        Public Property ItemID As Long
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "ItemID", CType(Nothing, Long))
            End Get
            Set(ByVal value As Long)
                Items("ItemID") = value
            End Set
        End Property

        ''' <summary>
        ''' The key HasSubstititeItems is spelled exactly as the property is, so the getter finds a
        ''' row's value only if the column carries that same name.
        ''' </summary>
        Public Property HasSubstititeItems As Boolean
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "HasSubstititeItems", CType(Nothing, Boolean))
            End Get
            Set(ByVal value As Boolean)
                Items("HasSubstititeItems") = value
            End Set
        End Property

        Public Property VendorID As Long
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "VendorID", CType(Nothing, Long))
            End Get
            Set(ByVal value As Long)
                Items("VendorID") = value
            End Set
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies every column of the row into Items under its column name, DBNull values included,
        ''' so columns with no matching property stay reachable through Items.
        ''' </summary>
        Public Sub New(ByVal row As DataRow)
            For Each column As DataColumn In row.Table.Columns
                Items(column.ColumnName) = row(column)
            Next
        End Sub

    End Class

End Namespace

Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A supply order line as listed for receiving. Its columns are kept in Items; the properties read and write them there.</summary>
    <Serializable()>
    Public Class TransactionSupplyOrder
        Inherits EntityBase

        ''' <summary>
        ''' No property here is typed with this enum. Status is held as the Integer iStatus_typ and
        ''' the String sStatus, so a comparison needs the Integer form, e.g.
        ''' CInt(SupplyOrderStatus.Sent), which is 1.
        ''' </summary>
        Public Enum SupplyOrderStatus
            Placed = 0
            Sent = 1
            Submitted = 2
        End Enum

        Public Property iTransaction_num As Integer
            Get
                ' The fallback handed to the lookup is CType(Nothing, Integer), which is 0. Every
                ' getter in this class passes its type's zero value the same way: 0 for numbers,
                ' False for Boolean, DateTime.MinValue for dates and Nothing for strings.
                Return MxDataUtility.TryGetValueFromDictionary(Items, "iTransaction_num", CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                ' Getter and setter use the same literal key, and that key is also the column name
                ' the DataRow constructor stores under. A row column and its property meet only
                ' when the two names match exactly.
                Items("iTransaction_num") = value
            End Set
        End Property

        Public Property iEntry_dt As DateTime
            Get
                ' The fallback is DateTime.MinValue, not Nothing, because the property type isn't
                ' nullable.
                Return MxDataUtility.TryGetValueFromDictionary(Items, "iEntry_dt", CType(Nothing, DateTime))
            End Get
            Set(ByVal value As DateTime)
                Items("iEntry_dt") = value
            End Set
        End Property

        Public Property sVendor_nm As String
            Get
                ' String properties pass Nothing as their fallback value.
                Return MxDataUtility.TryGetValueFromDictionary(Items, "sVendor_nm", CType(Nothing, String))
            End Get
            Set(ByVal value As String)
                Items("sVendor_nm") = value
            End Set
        End Property

        Public Property EntityID As Long
            Get
                ' A Long here, matching the Long EntityID of TransactionSupplyOrderDetail.
                Return MxDataUtility.TryGetValueFromDictionary(Items, "EntityID", CType(Nothing, Long))
            End Get
            Set(ByVal value As Long)
                Items("EntityID") = value
            End Set
        End Property

        Public Property iRequired_dt As DateTime
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "iRequired_dt", CType(Nothing, DateTime))
            End Get
            Set(ByVal value As DateTime)
                Items("iRequired_dt") = value
            End Set
        End Property

        Public Property DistributionVendorAcknowledge As Integer
            Get
                ' Held as an Integer, not a Boolean; its values are whatever the source column
                ' stores.
                Return MxDataUtility.TryGetValueFromDictionary(Items, "DistributionVendorAcknowledge", CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                Items("DistributionVendorAcknowledge") = value
            End Set
        End Property

        Public Property DistributionAuthorisedBy As String
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "DistributionAuthorisedBy", CType(Nothing, String))
            End Get
            Set(ByVal value As String)
                Items("DistributionAuthorisedBy") = value
            End Set
        End Property

        Public Property TransactionSalesOrderID As Long
            Get
                ' Stored and returned as given; this class doesn't load the sales order it names.
                Return MxDataUtility.TryGetValueFromDictionary(Items, "TransactionSalesOrderID", CType(Nothing, Long))
            End Get
            Set(ByVal value As Long)
                Items("TransactionSalesOrderID") = value
            End Set
        End Property

        Public Property InvoiceAmount As Decimal
            Get
                ' InvoiceAmount and InvoiceTaxAmount are kept separately; this class neither adds
                ' them nor checks one against the other.
                Return MxDataUtility.TryGetValueFromDictionary(Items, "InvoiceAmount", CType(Nothing, Decimal))
            End Get
            Set(ByVal value As Decimal)
                Items("InvoiceAmount") = value
            End Set
        End Property

        Public Property InvoiceTaxAmount As Decimal
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "InvoiceTaxAmount", CType(Nothing, Decimal))
            End Get
            Set(ByVal value As Decimal)
                Items("InvoiceTaxAmount") = value
            End Set
        End Property

        Public Property ReceiveUnit As String
            Get
                ' ReceiveUnit, sUnit_cd, DisplayReceiveUnit and sIVUnit_cd are four independent
                ' strings, and this class converts nothing between them.
                Return MxDataUtility.TryGetValueFromDictionary(Items, "ReceiveUnit", CType(Nothing, String))
            End Get
            Set(ByVal value As String)
                Items("ReceiveUnit") = value
            End Set
        End Property

        Public Property sUnit_cd As String
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "sUnit_cd", CType(Nothing, String))
            End Get
            Set(ByVal value As String)
                Items("sUnit_cd") = value
            End Set
        End Property

        Public Property DisplayReceiveUnit As String
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "DisplayReceiveUnit", CType(Nothing, String))
            End Get
            Set(ByVal value As String)
                Items("DisplayReceiveUnit") = value
            End Set
        End Property

        Public Property sIVUnit_cd As String
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "sIVUnit_cd", CType(Nothing, String))
            End Get
            Set(ByVal value As String)
                Items("sIVUnit_cd") = value
            End Set
        End Property

        Public Property fShipped_qty As Decimal
            Get
                ' Same name and Decimal type as fShipped_qty on TransactionSupplyOrderDetail.
                Return MxDataUtility.TryGetValueFromDictionary(Items, "fShipped_qty", CType(Nothing, Decimal))
            End Get
            Set(ByVal value As Decimal)
                Items("fShipped_qty") = value
            End Set
        End Property

        Public Property sStatus As String
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "sStatus", CType(Nothing, String))
            End Get
            Set(ByVal value As String)
                Items("sStatus") = value
            End Set
        End Property

        Public Property sVendor_cd As String
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "sVendor_cd", CType(Nothing, String))
            End Get
            Set(ByVal value As String)
                Items("sVendor_cd") = value
            End Set
        End Property

        Public Property iApply_dt As DateTime
            Get
                ' Another non-nullable date, falling back to DateTime.MinValue like iEntry_dt and
                ' iRequired_dt.
                Return MxDataUtility.TryGetValueFromDictionary(Items, "iApply_dt", CType(Nothing, DateTime))
            End Get
            Set(ByVal value As DateTime)
                Items("iApply_dt") = value
            End Set
        End Property

        Public Property iStatus_typ As Integer
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "iStatus_typ", CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                Items("iStatus_typ") = value
            End Set
        End Property

        Public Property TransactionSupplyOrderDetailID As Long
            Get
                ' Shares name and Long type with the property on TransactionSupplyOrderDetail and
                ' TransactionSupplyOrderCreditNoteDetail, so lines can be matched by comparing it.
                Return MxDataUtility.TryGetValueFromDictionary(Items, "TransactionSupplyOrderDetailID", CType(Nothing, Long))
            End Get
            Set(ByVal value As Long)
                Items("TransactionSupplyOrderDetailID") = value
            End Set
        End Property

        Public Property OverReceive As Decimal
            Get
                ' OverReceive, Short, Damaged and OverShelf are independent Decimal amounts.
                ' Nothing here totals them or checks them against fShipped_qty.
                Return MxDataUtility.TryGetValueFromDictionary(Items, "OverReceive", CType(Nothing, Decimal))
            End Get
            Set(ByVal value As Decimal)
                Items("OverReceive") = value
            End Set
        End Property

        ''' <summary>
        ''' Bracketed because Short is a Visual Basic keyword; the Items key is the plain text
        ''' Short.
        ''' </summary>
        Public Property [Short] As Decimal
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "Short", CType(Nothing, Decimal))
            End Get
            Set(ByVal value As Decimal)
                Items("Short") = value
            End Set
        End Property

        Public Property Damaged As Decimal
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "Damaged", CType(Nothing, Decimal))
            End Get
            Set(ByVal value As Decimal)
                Items("Damaged") = value
            End Set
        End Property

        Public Property LowQuality As Boolean
            Get
                ' A Boolean, unlike the Decimal amounts around it, so its fallback is False.
                Return MxDataUtility.TryGetValueFromDictionary(Items, "LowQuality", CType(Nothing, Boolean))
            End Get
            Set(ByVal value As Boolean)
                Items("LowQuality") = value
            End Set
        End Property

        Public Property OverShelf As Decimal
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "OverShelf", CType(Nothing, Decimal))
            End Get
            Set(ByVal value As Decimal)
                Items("OverShelf") = value
            End Set
        End Property

        Public Property Comments As String
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "Comments", CType(Nothing, String))
            End Get
            Set(ByVal value As String)
                Items("Comments") = value
            End Set
        End Property

        ''' <summary>Supply order lines are compared by reference.</summary>
        Public Shared Operator =(ByVal first As TransactionSupplyOrder, ByVal second As TransactionSupplyOrder) As Boolean
            ' Is compares references, so two instances with identical Items are unequal. Either
            ' operand, or both, may be Nothing without an exception, and Nothing = Nothing is
            ' True. Equals isn't overridden in this class.
            Return first Is second
        End Operator

        Public Shared Operator <>(ByVal first As TransactionSupplyOrder, ByVal second As TransactionSupplyOrder) As Boolean
            ' Visual Basic requires = and <> to be declared as a pair; this one is the exact
            ' negation of =.
            Return first IsNot second
        End Operator

        ''' <summary>
        ''' Values are supplied afterwards through the property setters.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies every column of the row's table into Items under the column's name, including
        ''' columns no property reads. Those columns stay reachable through Items.
        ''' </summary>
        Public Sub New(ByVal row As DataRow)
            For Each column As DataColumn In row.Table.Columns
                ' Values are stored as the row gives them, so a null column arrives as
                ' DBNull.Value rather than Nothing.
                Items(column.ColumnName) = row(column)
            Next
        End Sub

    End Class

End Namespace

Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionSupplyOrder

        Public Property iTransaction_num As Integer
        Public Property iEntry_dt As DateTime
        Public Property sVendor_nm As String
        Public Property EntityID As Long
        Public Property iRequired_dt As DateTime?
        Public Property DistributionAuthorisedBy As String
        Public Property TransactionSalesOrderID As Long
        Public Property Items As String
        Public Property InvoiceAmount As Decimal
        Public Property InvoiceTaxAmount As Decimal
        Public Property ReceiveUnit As String
        Public Property sUnit_cd As String
        Public Property DisplayReceiveUnit As String
        Public Property sIVUnit_cd As String
        Public Property fShipped_qty As Decimal
        Public Property Status As SupplyOrderStatus
        Public Property SalesOrder As Integer
        Public Property sStatus As String
        Public Property sVendor_cd As String
        Public Property iApply_dt As DateTime
        Public Property iStatus_typ As String
        Public Property TransactionSupplyOrderDetailID As Long
        Public Property OverReceive As String
        Public Property [Short] As String
        Public Property Damaged As String
        Public Property LowQuality As String
        Public Property OverShelf As String
        Public Property Comments As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            iTransaction_num = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "iTransaction_num", Nothing)
            iEntry_dt = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "iEntry_dt", Nothing)
            sVendor_nm = MxDataUtility.TryGetValueFromRow(Of String)(row, "sVendor_nm", Nothing)
            EntityID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "EntityID", Nothing)
            iRequired_dt = MxDataUtility.TryGetValueFromRow(Of DateTime?)(row, "iRequired_dt", Nothing)
            DistributionAuthorisedBy = MxDataUtility.TryGetValueFromRow(Of String)(row, "DistributionAuthorisedBy", Nothing)
            TransactionSalesOrderID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "TransactionSalesOrderID", Nothing)
            Items = MxDataUtility.TryGetValueFromRow(Of String)(row, "Items", Nothing)
            InvoiceAmount = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "InvoiceAmount", Nothing)
            InvoiceTaxAmount = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "InvoiceTaxAmount", Nothing)
            ReceiveUnit = MxDataUtility.TryGetValueFromRow(Of String)(row, "ReceiveUnit", Nothing)
            sUnit_cd = MxDataUtility.TryGetValueFromRow(Of String)(row, "sUnit_cd", Nothing)
            DisplayReceiveUnit = MxDataUtility.TryGetValueFromRow(Of String)(row, "DisplayReceiveUnit", Nothing)
            sIVUnit_cd = MxDataUtility.TryGetValueFromRow(Of String)(row, "sIVUnit_cd", Nothing)
            fShipped_qty = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "fShipped_qty", Nothing)
            SalesOrder = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "SalesOrder", Nothing)
            sStatus = MxDataUtility.TryGetValueFromRow(Of String)(row, "sStatus", Nothing)
            sVendor_cd = MxDataUtility.TryGetValueFromRow(Of String)(row, "sVendor_cd", Nothing)
            iApply_dt = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "iApply_dt", Nothing)
            iStatus_typ = MxDataUtility.TryGetValueFromRow(Of String)(row, "iStatus_typ", Nothing)
            TransactionSupplyOrderDetailID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "TransactionSupplyOrderDetailID", Nothing)
            OverReceive = MxDataUtility.TryGetValueFromRow(Of String)(row, "OverReceive", Nothing)
            [Short] = MxDataUtility.TryGetValueFromRow(Of String)(row, "Short", Nothing)
            Damaged = MxDataUtility.TryGetValueFromRow(Of String)(row, "Damaged", Nothing)
            LowQuality = MxDataUtility.TryGetValueFromRow(Of String)(row, "LowQuality", Nothing)
            OverShelf = MxDataUtility.TryGetValueFromRow(Of String)(row, "OverShelf", Nothing)
            Comments = MxDataUtility.TryGetValueFromRow(Of String)(row, "Comments", Nothing)
        End Sub

    End Class

End Namespace

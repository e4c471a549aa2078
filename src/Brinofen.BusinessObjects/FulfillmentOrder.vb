Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class FulfillmentOrder

        Public Property CurrentFulfillmentOrderDetailID As Integer
        Public Property TransactionFulfillmentOrderID As Long
        Public Property FulfillmentCentreID As Integer
        Public Property FulfillmentOrderDetailCollection As String
        Public Property TransactionSupplyOrderID As Long
        Public Property EntityID As Long
        Public Property State As State
        Public Property ApproveBy As String
        Public Property ApproveDate As DateTime
        Public Property PickBy As String
        Public Property PickDate As DateTime
        Public Property PackBy As String
        Public Property PackDate As DateTime
        Public Property DispatchBy As String
        Public Property DispatchDate As DateTime
        Public Property RejectBy As String
        Public Property RejectDate As DateTime
        Public Property ReleaseBy As String
        Public Property ReleaseDate As DateTime
        Public Property FulfillmentStatus As String
        Public Property RequiredPickDate As DateTime
        Public Property RequiredPackDate As DateTime
        Public Property RequiredDispatchDate As DateTime
        Public Property CreateDate As DateTime

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            CurrentFulfillmentOrderDetailID = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "CurrentFulfillmentOrderDetailID", Nothing)
            TransactionFulfillmentOrderID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionFulfillmentOrderID", Nothing)
            FulfillmentCentreID = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FulfillmentCentreID", Nothing)
            FulfillmentOrderDetailCollection = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FulfillmentOrderDetailCollection", Nothing)
            TransactionSupplyOrderID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionSupplyOrderID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            ApproveBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ApproveBy", Nothing)
            ApproveDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ApproveDate", Nothing)
            PickBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PickBy", Nothing)
            PickDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "PickDate", Nothing)
            PackBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PackBy", Nothing)
            PackDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "PackDate", Nothing)
            DispatchBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "DispatchBy", Nothing)
            DispatchDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "DispatchDate", Nothing)
            RejectBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "RejectBy", Nothing)
            RejectDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "RejectDate", Nothing)
            ReleaseBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ReleaseBy", Nothing)
            ReleaseDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ReleaseDate", Nothing)
            FulfillmentStatus = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FulfillmentStatus", Nothing)
            RequiredPickDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "RequiredPickDate", Nothing)
            RequiredPackDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "RequiredPackDate", Nothing)
            RequiredDispatchDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "RequiredDispatchDate", Nothing)
            CreateDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CreateDate", Nothing)
        End Sub

    End Class

End Namespace

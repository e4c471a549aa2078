Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class SimpleOrderReceive

        Public Property TransactionSupplyOrderDetailID As Long
        Public Property OverReceive As String
        Public Property [Short] As String
        Public Property Damaged As String
        Public Property LowQuality As String
        Public Property OverShelf As String
        Public Property Comments As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TransactionSupplyOrderDetailID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionSupplyOrderDetailID", Nothing)
            OverReceive = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OverReceive", Nothing)
            [Short] = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Short", Nothing)
            Damaged = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Damaged", Nothing)
            LowQuality = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LowQuality", Nothing)
            OverShelf = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OverShelf", Nothing)
            Comments = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Comments", Nothing)
        End Sub

    End Class

End Namespace

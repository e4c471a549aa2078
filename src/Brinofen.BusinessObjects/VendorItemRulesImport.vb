Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The ordering rules of a vendor item at a store.</summary>
    Public Class VendorItemRulesImport
        Inherits ImportRecordBase

        Public Property VendorCode As String
        Public Property VendorItemCode As String
        Public Property StoreNumber As String
        Public Property MinOrderQty As Decimal
        Public Property MaxOrderQty As Decimal
        Public Property RestrictedOrder As Integer
        Public Property VendorID As Long
        Public Property EntityID As Long
        Public Property VendorEntityItemID As Long

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            VendorCode = Field(Of String)("VendorCode")
            VendorItemCode = Field(Of String)("VendorItemCode")
            StoreNumber = Field(Of String)("StoreNumber")
            MinOrderQty = Field(Of Decimal)("MinOrderQty")
            MaxOrderQty = Field(Of Decimal)("MaxOrderQty")
            RestrictedOrder = Field(Of Integer)("RestrictedOrder")
        End Sub

    End Class

End Namespace

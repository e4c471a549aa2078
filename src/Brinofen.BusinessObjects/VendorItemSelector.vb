Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A vendor item offered for selection, read from one reader row. Unlike VendorItem, its IDs
    ''' are plain Long and RestrictedOrder is an Integer.
    ''' </summary>
    Public Class VendorItemSelector

        ''' <summary>
        ''' PurchaseUnitID and InnerUnitID are not nullable, so the Nothing default becomes 0 rather
        ''' than an empty value.
        ''' </summary>
        Public Property PurchaseUnitID As Long
        Public Property InnerUnitID As Long
        Public Property VendorCode As String
        Public Property VendorDescription As String
        Public Property MinOrderQty As Decimal
        Public Property MaxOrderQty As Decimal
        ''' <summary>
        ''' This is an Integer, so the Nothing default gives 0.
        ''' </summary>
        Public Property RestrictedOrder As Integer
        Public Property IntroductionDate As DateTime?
        Public Property DiscontinueDate As DateTime?
        Public Property VendorID As Long
        Public Property ItemID As Long
        Public Property PurchasePrice As Decimal
        ''' <summary>
        ''' The reader constructor does not read EntityID or ItemGroupID, so they stay 0 until
        ''' assigned.
        ''' </summary>
        Public Property EntityID As Long
        Public Property ItemGroupID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads twelve columns with Nothing as each default. Read must already have selected the
        ''' current row, because the reader is not advanced here.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            PurchaseUnitID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "PurchaseUnitID", Nothing)
            InnerUnitID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "InnerUnitID", Nothing)
            VendorCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "VendorCode", Nothing)
            VendorDescription = MxDataUtility.TryGetValueFromReader(Of String)(reader, "VendorDescription", Nothing)
            MinOrderQty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "MinOrderQty", Nothing)
            MaxOrderQty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "MaxOrderQty", Nothing)
            RestrictedOrder = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "RestrictedOrder", Nothing)
            IntroductionDate = MxDataUtility.TryGetValueFromReader(Of DateTime?)(reader, "IntroductionDate", Nothing)
            DiscontinueDate = MxDataUtility.TryGetValueFromReader(Of DateTime?)(reader, "DiscontinueDate", Nothing)
            VendorID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "VendorID", Nothing)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
            PurchasePrice = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "PurchasePrice", Nothing)
        End Sub

    End Class

End Namespace

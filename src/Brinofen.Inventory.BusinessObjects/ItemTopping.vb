Imports MMS.Utilities

Namespace Global.Brinofen.Inventory.BusinessObjects

    ''' <summary>How much of a topping item a break set uses for a given number of toppings.</summary>
    Public Class ItemTopping

        Public Property ItemID As Long
        Public Property ToppingCount As Short
        Public Property ToppingQty As Decimal
        Public Property ToppingUnit As String

        ''' <summary>
        ''' Lets callers create an item and set its properties directly.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each property is read by its column name, with Nothing passed as the fallback, which is
        ''' zero for the Long, Short and Decimal properties and a null reference for ToppingUnit.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
            ToppingCount = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "ToppingCount", Nothing)
            ToppingQty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ToppingQty", Nothing)
            ToppingUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ToppingUnit", Nothing)
        End Sub

    End Class

End Namespace

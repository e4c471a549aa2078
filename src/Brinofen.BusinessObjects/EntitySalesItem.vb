Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class EntitySalesItem

        Public Property SalesUnitCost As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Only SalesUnitCost comes from the reader, and only from the row it is already on, so
        ''' callers must call Read first.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            SalesUnitCost = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "SalesUnitCost", Nothing)
        End Sub

    End Class

End Namespace

Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The price and GST rate of a sales item at an entity, as polling reads them for the POS.</summary>
    Public Class EntitySalesItemPolling

        Public Property EntityID As Long
        Public Property SalesItemID As Long
        Public Property SalesUnitPrice As Decimal
        Public Property GST As Decimal

        ''' <summary>
        ''' With this constructor both IDs and both decimals start at 0.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' The Me. prefix is needed because VB names ignore case: without it, EntityID = entityID
        ''' would assign the parameter to itself and leave the property unset.
        ''' </summary>
        Public Sub New(ByVal entityID As Long, ByVal salesItemID As Long, ByVal salesUnitPrice As Decimal, ByVal gst As Decimal)
            Me.EntityID = entityID
            Me.SalesItemID = salesItemID
            Me.SalesUnitPrice = salesUnitPrice
            Me.GST = gst
        End Sub

        ''' <summary>
        ''' Fills all four properties from columns with the same names in the reader's current row,
        ''' so the reader must already be on a row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            SalesItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SalesItemID", Nothing)
            SalesUnitPrice = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "SalesUnitPrice", Nothing)
            GST = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "GST", Nothing)
        End Sub

    End Class

End Namespace

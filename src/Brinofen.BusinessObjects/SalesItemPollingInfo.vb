Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a sales item's sales unit name and amount, its linked inventory ID and a description.
    ''' </summary>
    Public Class SalesItemPollingInfo

        Public Property SalesUnitAmount As Decimal
        Public Property SalesUnit As String
        Public Property InventoryLinkID As Long?
        Public Property Description As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls MxDataUtility fully qualified from a different namespace and passes only two
        ''' arguments, unlike the MMS.Utilities calls in the sibling classes. InventoryLinkID is
        ''' read as Long? so it can stay Nothing.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            SalesUnitAmount = RENVATEC.Utilities.MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "SalesUnitAmount")
            SalesUnit = RENVATEC.Utilities.MxDataUtility.TryGetValueFromReader(Of String)(reader, "SalesUnit")
            InventoryLinkID = RENVATEC.Utilities.MxDataUtility.TryGetValueFromReader(Of Long?)(reader, "InventoryLinkID")
            Description = RENVATEC.Utilities.MxDataUtility.TryGetValueFromReader(Of String)(reader, "Description")
        End Sub

    End Class

End Namespace

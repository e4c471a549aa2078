Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class TaxCode

        Public Property Tax As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the Tax column. The Nothing passed as the fallback is 0 when taken as a
        ''' Decimal.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            Tax = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Tax", Nothing)
        End Sub

    End Class

End Namespace

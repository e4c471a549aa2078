Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.DataValidation.Validate

    Public Class ValidateAmount

        Public Property Amount As Decimal
        Public Property Quantity As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads Amount and Quantity from the reader's current row by name; the Nothing third
        ''' argument, as a Decimal, is 0.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            Amount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Amount", Nothing)
            Quantity = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Quantity", Nothing)
        End Sub

    End Class

End Namespace

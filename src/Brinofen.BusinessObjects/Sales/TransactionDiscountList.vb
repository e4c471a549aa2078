Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class TransactionDiscountList
        Inherits List(Of TransactionDiscount)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one TransactionDiscount per record until Read returns False, so no records gives an
        ''' empty list; closing the reader is left to the caller.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionDiscount(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace

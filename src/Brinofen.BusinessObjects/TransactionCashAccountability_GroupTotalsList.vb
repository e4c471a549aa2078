Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One reason group's total amount and count.
    ''' </summary>
    Public Class TransactionCashAccountability_GroupTotals

        Public Property ReasonGroup As String
        Public Property Total As Decimal
        Public Property Count As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the reader's current row through ReadField, and the list constructor below
        ''' advances the reader.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' The three ReadField results are assigned to a String, a Decimal and a Long in turn,
            ' so each value must convert to that type.
            ReasonGroup = ReadField(reader, "ReasonGroup")
            Total = ReadField(reader, "Total")
            Count = ReadField(reader, "Count")
        End Sub

    End Class

    Public Class TransactionCashAccountability_GroupTotalsList
        Inherits List(Of TransactionCashAccountability_GroupTotals)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Adds one item per row until Read returns False.
            While reader.Read()
                Add(New TransactionCashAccountability_GroupTotals(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace

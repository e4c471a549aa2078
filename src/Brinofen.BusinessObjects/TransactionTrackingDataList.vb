Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One tracking entry per row, filled by the reader constructor or by the caller.
    ''' </summary>
    Public Class TransactionTrackingData

        Public Property TransactionTrackingDataID As Integer
        ''' <summary>
        ''' An Integer here, while the other classes in this namespace hold EntityID as a Long.
        ''' </summary>
        Public Property EntityID As Integer
        Public Property TransactionDate As DateTime
        Public Property [Type] As String
        Public Property Amount As Decimal
        Public Property Comments As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads six named columns from the current row through ReadField, so the caller must
        ''' already have called Read, as TransactionTrackingDataList does.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TransactionTrackingDataID = ReadField(reader, "TransactionTrackingDataID")
            EntityID = ReadField(reader, "EntityID")
            TransactionDate = ReadField(reader, "TransactionDate")
            ' Bracketed because Type is a keyword; the column name is plain Type.
            [Type] = ReadField(reader, "Type")
            Amount = ReadField(reader, "Amount")
            Comments = ReadField(reader, "Comments")
        End Sub

    End Class

    Public Class TransactionTrackingDataList
        Inherits List(Of TransactionTrackingData)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Consumes the reader to its end, adding one entry per row.
            While reader.Read()
                Add(New TransactionTrackingData(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace

Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one order class ID from the OrderClassId column of the reader's current row; the
    ''' constructor does not advance the reader.
    ''' </summary>
    Public Class OrderClass

        Public Property OrderClassId As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            OrderClassId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "OrderClassId", Nothing)
        End Sub

    End Class

End Namespace

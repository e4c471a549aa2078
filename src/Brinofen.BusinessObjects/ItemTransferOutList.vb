Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a list of ItemTransferOut with one entry per row, in the order the reader returns
    ''' them.
    ''' </summary>
    Public Class ItemTransferOutList
        Inherits List(Of ItemTransferOut)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' The reader is read to its end. Zero rows gives an empty list, and the reader is not
            ' closed here.
            While reader.Read()
                Add(New ItemTransferOut(reader))
            End While
        End Sub

    End Class

End Namespace

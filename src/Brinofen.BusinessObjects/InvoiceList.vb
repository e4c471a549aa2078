Namespace Global.Brinofen.BusinessObjects

    Public Class InvoiceList
        Inherits List(Of Invoice)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read until it returns False, adding one Invoice per remaining row. The reader is
        ''' left at its end and is not closed here.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New Invoice(reader))
            End While
        End Sub

    End Class

End Namespace

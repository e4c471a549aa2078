Namespace Global.Brinofen.BusinessObjects

    Public Class EntityRemittanceCollection
        Inherits List(Of EntityRemittance)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read until it returns False, adding one EntityRemittance per record; the reader is
        ''' left exhausted and open.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New EntityRemittance(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace

Namespace Global.Brinofen.BusinessObjects

    Public Class RegisterConfirmationList
        Inherits List(Of RegisterConfirmation)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads to the end of the current result set, adding one RegisterConfirmation per row with
        ''' the flag passed on; no rows gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New RegisterConfirmation(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace

Namespace Global.Brinofen.BusinessObjects

    Public Class PosCodeTranslationList
        Inherits List(Of PosCodeTranslation)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads every remaining row into a PosCodeTranslation, keeping reader order. The reader
        ''' stays open and positioned past the last row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New PosCodeTranslation(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace

Namespace Global.Brinofen.BusinessObjects

    Public Class FormList
        Inherits List(Of Form)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Adds one Form per row until Read returns False; an empty result gives an empty list
            ' and a consumed reader.
            While reader.Read()
                Add(New Form(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace

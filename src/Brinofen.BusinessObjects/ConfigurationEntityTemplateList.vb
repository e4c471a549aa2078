Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ConfigurationEntityTemplateList
        Inherits List(Of ConfigurationEntityTemplate)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one ConfigurationEntityTemplate from each remaining row of the reader, in read
        ''' order. A reader with no rows gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal fullLoad As Boolean = True)
            While reader.Read()
                Add(New ConfigurationEntityTemplate(reader))
            End While
        End Sub
    End Class

End Namespace

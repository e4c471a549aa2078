Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ConfigurationZoneTemplateList
        Inherits List(Of ConfigurationZoneTemplate)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one ConfigurationZoneTemplate per remaining row of the reader, in read order. No
        ''' rows gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ConfigurationZoneTemplate(reader))
            End While
        End Sub
    End Class

End Namespace

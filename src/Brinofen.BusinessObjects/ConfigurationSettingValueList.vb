Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ConfigurationSettingValueList
        Inherits List(Of ConfigurationSettingValue)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one ConfigurationSettingValue per remaining row of the reader, in read order. An
        ''' empty reader leaves the list empty.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal fullLoad As Boolean = True)
            While reader.Read()
                Add(New ConfigurationSettingValue(reader))
            End While
        End Sub
    End Class

End Namespace

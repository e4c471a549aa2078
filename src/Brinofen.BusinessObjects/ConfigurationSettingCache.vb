Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One configuration setting as cached: its default value and the values that entities
    ''' override it with.
    ''' </summary>
    <Serializable()>
    Public Class ConfigurationSettingCache

        Public Property Setting As ConfigurationEnum
        Public Property DefaultValue As String
        Public Property EntityValues As New Dictionary(Of Long, String)

        ''' <summary>The entity's own value, else the default.</summary>
        Public Function GetValue(ByVal entityID As Long) As String
            Dim value As String = Nothing
            Return If(EntityValues.TryGetValue(entityID, value), value, DefaultValue)
        End Function

    End Class

End Namespace

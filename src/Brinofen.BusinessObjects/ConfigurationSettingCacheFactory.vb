Namespace Global.Brinofen.BusinessObjects

    Public NotInheritable Class ConfigurationSettingCacheFactory

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Reads the setting's rows: a row without an EntityID holds the default value, the others
        ''' the entities' values. No rows gives Nothing.
        ''' </summary>
        Public Shared Function Create(ByVal setting As ConfigurationEnum, ByVal reader As IDataReader) As ConfigurationSettingCache
            Dim cache As ConfigurationSettingCache = Nothing
            While reader.Read()
                If cache Is Nothing Then cache = New ConfigurationSettingCache With {.Setting = setting}
                Dim entityID = ReadField(reader, "EntityID")
                Dim value As String = ReadField(reader, "SettingValue")
                If entityID Is Nothing Then
                    cache.DefaultValue = value
                Else
                    cache.EntityValues(CLng(entityID)) = value
                End If
            End While
            Return cache
        End Function

    End Class

End Namespace

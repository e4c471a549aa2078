Namespace Global.Brinofen.BusinessObjects

    Public Class WebChatSettings

        Public Property Settings As AppSettingsList

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Settings come from AppSettingsList reading this reader. The parameterless constructor
        ''' leaves Settings as Nothing.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            Settings = New AppSettingsList(reader)
        End Sub

    End Class

End Namespace

Namespace Global.Brinofen.BusinessObjects.Labour

    ''' <summary>What the Topaz report needs of one entity: its name and its users.</summary>
    Public Class TopazReportingServiceHelper

        Public Property EntityName As String
        Public Property UserList As BusinessUserList

    End Class

End Namespace

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain holder with no constructor that reads data, so callers set its three properties
    ''' directly.
    ''' </summary>
    <Serializable()>
    Public Class ClientVersion

        Public Property ClientVersionID As Integer
        Public Property ClientName As String
        Public Property Version As String

    End Class

End Namespace

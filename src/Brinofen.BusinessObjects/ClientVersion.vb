Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ClientVersion
    End Class

End Namespace

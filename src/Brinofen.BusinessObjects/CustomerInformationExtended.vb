Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomerInformationExtended
    End Class

End Namespace

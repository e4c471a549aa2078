Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomerInformationExtendedList
        Inherits List(Of CustomerInformationExtended)
    End Class

End Namespace

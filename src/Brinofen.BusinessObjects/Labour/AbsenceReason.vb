Namespace Global.Brinofen.BusinessObjects.Labour

    <Serializable()>
    Public Class AbsenceReason
    End Class

End Namespace

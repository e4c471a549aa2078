Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class AttendanceChecksum
    End Class

End Namespace

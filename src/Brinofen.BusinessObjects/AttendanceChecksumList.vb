Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain list of checksums that adds no members to List(Of AttendanceChecksum).
    ''' </summary>
    <Serializable()>
    Public Class AttendanceChecksumList
        Inherits List(Of AttendanceChecksum)
    End Class

End Namespace

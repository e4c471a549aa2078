Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain list of attendance change lines with no added members.
    ''' </summary>
    <Serializable()>
    Public Class AuditItemAttendanceList
        Inherits List(Of AuditItemAttendance)
    End Class

End Namespace

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' An accounting system's name and numeric ID, copied from the AccSystem and AccSystemID
    ''' columns of a data record; the empty constructor leaves both unset.
    ''' </summary>
    <Serializable()>
    Public Class AccountSystem

        Public Property AccSystem As String
        Public Property AccSystemID As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
            AccSystem = ReadField(record, "AccSystem")
            AccSystemID = ReadField(record, "AccSystemID")
        End Sub
    End Class

End Namespace

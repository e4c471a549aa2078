Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class AccountSystem

        Public Property AccSystemID As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
            AccSystemID = ReadField(record, "AccSystemID")
        End Sub
    End Class

End Namespace

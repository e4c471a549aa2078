Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ControlInfo

        Public Property ControlInfoID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only ControlInfoID from the current row, so any other columns in the row are
        ''' ignored.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
            ControlInfoID = ReadField(record, "ControlInfoID")
        End Sub
    End Class

End Namespace

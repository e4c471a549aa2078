Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomerInformation

        Public Property CustomerInformationID As Long
        Public Property EntityID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads just CustomerInformationID and EntityID from the current row; a reader passed here
        ''' must already sit on a row after a successful Read.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
            CustomerInformationID = ReadField(record, "CustomerInformationID")
            EntityID = ReadField(record, "EntityID")
        End Sub
    End Class

End Namespace

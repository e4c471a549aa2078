Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomIDMappedImportMapSourceItemSubGroup

        Public Property ImportEntityID As Long
        Public Property ImportMapSourceID As Long
        Public Property ItemSubGroupID As Long
        Public Property SourceItemSubGroupID As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the four sub-group mapping fields from the current row's columns of the same
        ''' names, one ReadField call each.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            ImportEntityID = ReadField(record, "ImportEntityID")
            ImportMapSourceID = ReadField(record, "ImportMapSourceID")
            ItemSubGroupID = ReadField(record, "ItemSubGroupID")
            SourceItemSubGroupID = ReadField(record, "SourceItemSubGroupID")
        End Sub
    End Class

End Namespace

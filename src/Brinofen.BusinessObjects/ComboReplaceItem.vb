Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ComboReplaceItem

        Public Property Description As String
        Public Property PLUToReplace As String
        Public Property PolledDataTranslationID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads Description, PLUToReplace and PolledDataTranslationID by column name from the
        ''' current row, so the record must already be positioned on a row.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            Description = ReadField(record, "Description")
            PLUToReplace = ReadField(record, "PLUToReplace")
            PolledDataTranslationID = ReadField(record, "PolledDataTranslationID")
        End Sub
    End Class

End Namespace

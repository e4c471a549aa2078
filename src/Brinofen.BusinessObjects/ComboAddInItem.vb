Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ComboAddInItem

        Public Property AddInItemPLU As String
        Public Property ComboAddInItemID As Long
        Public Property Description As String
        Public Property PolledDataTranslationID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Takes each property from the current row's column of the same name, one ReadField call
        ''' each. The empty constructor leaves every property at its default for callers that fill
        ''' it themselves.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            AddInItemPLU = ReadField(record, "AddInItemPLU")
            ComboAddInItemID = ReadField(record, "ComboAddInItemID")
            Description = ReadField(record, "Description")
            PolledDataTranslationID = ReadField(record, "PolledDataTranslationID")
        End Sub
    End Class

End Namespace

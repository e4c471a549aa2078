Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' ItemGroupID is the only property the constructor leaves unset, so it stays Nothing until
    ''' assigned elsewhere, unlike the three codes taken from the values.
    ''' </summary>
    Public Class InventoryItemSubGroupImport
        Inherits ImportRecordBase

        Public Property Description As String
        Public Property ItemSubGroupCode As String
        Public Property ItemGroupCode As String
        Public Property ItemGroupID As Long?
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            Description = Field(Of String)("Description")
            ItemSubGroupCode = Field(Of String)("ItemSubGroupCode")
            ItemGroupCode = Field(Of String)("ItemGroupCode")
        End Sub

    End Class

End Namespace

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A record carrying only a group code and its description.
    ''' </summary>
    Public Class InventoryItemGroupImport
        Inherits ImportRecordBase

        Public Property Description As String
        Public Property ItemGroupCode As String
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ' Both fields are read through Field, so a blank value becomes Nothing rather than an
            ' empty string.
            Description = Field(Of String)("Description")
            ItemGroupCode = Field(Of String)("ItemGroupCode")
        End Sub

    End Class

End Namespace

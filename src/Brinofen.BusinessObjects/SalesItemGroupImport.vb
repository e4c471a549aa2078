Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One imported group, made of a code and a description. Both are read after the base
    ''' constructor has taken the dictionary.
    ''' </summary>
    Public Class SalesItemGroupImport
        Inherits ImportRecordBase

        Public Property SalesItemGroupCode As String
        Public Property Description As String

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            SalesItemGroupCode = Field(Of String)("SalesItemGroupCode")
            Description = Field(Of String)("Description")
        End Sub

    End Class

End Namespace

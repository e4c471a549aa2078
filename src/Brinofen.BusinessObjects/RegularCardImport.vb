Namespace Global.Brinofen.BusinessObjects

    Public Class RegularCardImport
        Inherits ImportRecordBase

        Public Property CardNumber As String
        Public Property PINCode As String
        Public Property CurrencyCode As String

        ''' <summary>
        ''' VB requires MyBase.New to run first, so the base has taken the values dictionary before
        ''' Field reads CardNumber, PINCode and CurrencyCode by their key names.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            CardNumber = Field(Of String)("CardNumber")
            PINCode = Field(Of String)("PINCode")
            CurrencyCode = Field(Of String)("CurrencyCode")
        End Sub

    End Class

End Namespace

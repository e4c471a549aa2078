Namespace Global.Brinofen.BusinessObjects

    Public Class StandardLinkedClassImport
        Inherits ImportRecordBase

        Public Property ClassID As Long

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ClassID = Field(Of Long)("ClassID")
        End Sub

    End Class

End Namespace

Namespace Global.Brinofen.BusinessObjects

    Public Class EntityCharacteristicImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        Public Property EntityID As Long
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
        End Sub

    End Class

End Namespace

Namespace Global.Brinofen.BusinessObjects

    Public Class FormStructureDataImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        Public Property EntityId As Long
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
        End Sub

    End Class

End Namespace

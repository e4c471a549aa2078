Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class ItemClass

        Public Property ItemClass As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ItemClass = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ItemClass", Nothing)
        End Sub

    End Class

End Namespace

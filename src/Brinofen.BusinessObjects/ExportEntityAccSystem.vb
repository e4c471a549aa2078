Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystem

        Public Property AccSystem As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            AccSystem = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccSystem", Nothing)
        End Sub

    End Class

End Namespace

Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.FuelManagement

    Public Class EntityFuelPumpRecon

        Public Property Status As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            Status = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Status", Nothing)
        End Sub

    End Class

End Namespace

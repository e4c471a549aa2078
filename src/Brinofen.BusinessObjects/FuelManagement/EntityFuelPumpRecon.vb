Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.FuelManagement

    Public Class EntityFuelPumpRecon

        Public Property Status As Boolean

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' The fallback here is False rather than Nothing as elsewhere; for a Boolean, both
            ' give False.
            Status = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "Status", False)
        End Sub

    End Class

End Namespace

Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class MxModuleDependency

        Public Property DependentMxModuleID As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            DependentMxModuleID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "DependentMxModuleID", Nothing)
        End Sub

    End Class

End Namespace

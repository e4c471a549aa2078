Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class MxModule

        Public Enum MXModuleType
        End Enum

        Public Property MXModuleType As String
        Public Property MxModuleID As Long
        Public Property MxModuleName As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            MXModuleType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "MXModuleType", Nothing)
            MxModuleID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "MxModuleID", Nothing)
            MxModuleName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "MxModuleName", Nothing)
        End Sub

    End Class

End Namespace

Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A module whose periods are closed separately; modules can depend on each other (MxModuleDependency).</summary>
    Public Class MxModule

        ''' <summary>The module IDs are held in the database; None is no module.</summary>
        Public Enum MXModuleType
            None = 0
        End Enum

        Public Property MxModuleID As MXModuleType
        Public Property MxModuleName As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            MxModuleID = CType(MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "MxModuleID", Nothing), MXModuleType)
            MxModuleName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "MxModuleName", Nothing)
        End Sub

    End Class

End Namespace

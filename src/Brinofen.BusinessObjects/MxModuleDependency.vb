Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A module whose open period the other module's period depends on.</summary>
    Public Class MxModuleDependency

        ''' <summary>
        ''' A pair of module IDs; no constructor checks that the two differ.
        ''' </summary>
        Public Property MxModuleID As MxModule.MXModuleType
        Public Property DependentMxModuleID As MxModule.MXModuleType

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' CType does not check the number, so any module ID other than 0 is kept as an unnamed
            ' MXModuleType value instead of failing.
            MxModuleID = CType(MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "MxModuleID", Nothing), MxModule.MXModuleType)
            DependentMxModuleID = CType(MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "DependentMxModuleID", Nothing), MxModule.MXModuleType)
        End Sub

    End Class

End Namespace

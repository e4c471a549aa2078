' Stands in for StructureMap 2's PluggableAttribute (the served StructureMap 4.7.1 has none): marks a
' class as a plug-in and carries the name it is registered under (Brinofen.Common.IoC reads it).
Namespace Global.StructureMap

    <AttributeUsage(AttributeTargets.Class, AllowMultiple:=False, Inherited:=False)>
    Public NotInheritable Class PluggableAttribute
        Inherits Attribute

        Public Sub New(ByVal concreteKey As String)
            Me.ConcreteKey = concreteKey
        End Sub

        Public ReadOnly Property ConcreteKey As String

    End Class

End Namespace

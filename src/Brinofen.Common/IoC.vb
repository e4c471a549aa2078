Imports System.Reflection
Imports StructureMap

Namespace Global.Brinofen.Common

    ''' <summary>
    ''' The program's one container. Every public class of this assembly is registered for each of
    ''' the assembly's interfaces that it implements, under its Pluggable name or else its class name.
    ''' The default for an interface is its Pluggable class, else the class named like the interface
    ''' without its "I", else its only class. InjectDependencies fills an object's settable properties
    ''' whose type is such an interface.
    ''' </summary>
    Public NotInheritable Class IoC

        Private Shared ReadOnly Container As New Container(AddressOf Register)

        Private Sub New()
        End Sub

        Private Shared Sub Register(ByVal registry As ConfigurationExpression)
            Dim own As Assembly = GetType(IoC).Assembly
            Dim defaults As New HashSet(Of Type)
            Dim classes = own.GetExportedTypes().Where(Function(t) t.IsClass AndAlso Not t.IsAbstract AndAlso Not t.ContainsGenericParameters AndAlso t.GetConstructors().Length > 0)
            For Each family In classes.SelectMany(Function(t) t.GetInterfaces().Where(Function(i) i.Assembly Is own).Select(Function(i) New With {.Type = t, .Face = i})).GroupBy(Function(p) p.Face, Function(p) p.Type)
                Dim face As Type = family.Key
                Dim chosen As Type = If(family.FirstOrDefault(Function(t) t.IsDefined(GetType(PluggableAttribute), False)),
                    If(family.FirstOrDefault(Function(t) "I" & t.Name = face.Name), If(family.Count() = 1, family.First(), Nothing)))
                If chosen IsNot Nothing Then defaults.Add(face)
                For Each t As Type In family
                    Dim plug = CType(Attribute.GetCustomAttribute(t, GetType(PluggableAttribute), False), PluggableAttribute)
                    Dim name As String = If(plug Is Nothing, t.Name, plug.ConcreteKey)
                    If t Is chosen Then
                        registry.For(face).Use(t).Named(name)
                    Else
                        registry.For(face).Add(t).Named(name)
                    End If
                Next
            Next
            registry.Policies.SetAllProperties(Sub(c) c.TypeMatches(AddressOf defaults.Contains))
        End Sub

        Public Shared Function Resolve(Of T)() As T
            Return Container.GetInstance(Of T)()
        End Function

        ''' <summary>The instance registered under the name, or Nothing if there is none.</summary>
        Public Shared Function ResolveByName(Of T)(ByVal name As String) As T
            Return Container.TryGetInstance(Of T)(name)
        End Function

        Public Shared Function GetObjectFromType(ByVal type As Type) As Object
            Return Container.GetInstance(type)
        End Function

        Public Shared Sub InjectDependencies(ByVal target As Object)
            Container.BuildUp(target)
        End Sub

    End Class

End Namespace

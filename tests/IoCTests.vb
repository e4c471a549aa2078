Imports Brinofen.Common
Imports Brinofen.Services.Interfaces

Public Class IoCTests

    <Fact>
    Public Sub PluggableWrapperResolvesByItsInterface()
        Assert.IsType(Of ItemGroupServiceWrapper)(IoC.Resolve(Of IItemGroupService)())
    End Sub

    <Fact>
    Public Sub PluggableWrapperResolvesByItsPluggableNameAndAnUnknownNameByNothing()
        Assert.IsType(Of ItemGroupServiceWrapper)(IoC.ResolveByName(Of IItemGroupService)("IItemGroupService"))
        Assert.Null(IoC.ResolveByName(Of IItemGroupService)("ItemGroupService"))
    End Sub

End Class

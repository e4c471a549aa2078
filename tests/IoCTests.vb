Imports Brinofen.Common
Imports Brinofen.Services.Interfaces

Public Class IoCTests

    <Fact>
    Public Sub PluggableWrapperResolvesByItsInterface()
        Assert.IsType(Of InventoryReportDataServiceWrapper)(IoC.Resolve(Of IInventoryReportDataService)())
    End Sub

    <Fact>
    Public Sub PluggableWrapperResolvesByItsPluggableNameAndAnUnknownNameByNothing()
        Assert.IsType(Of InventoryReportDataServiceWrapper)(IoC.ResolveByName(Of IInventoryReportDataService)("IInventoryReportDataService"))
        Assert.Null(IoC.ResolveByName(Of IInventoryReportDataService)("InventoryReportDataService"))
    End Sub

End Class

' Implements IUnitOfMeasureService by forwarding each call to the shared methods of
' UnitOfMeasureService, and keeps no state of its own. The Pluggable attribute registers it with
' StructureMap under the name IUnitOfMeasureService.
Imports System.Data.SqlClient
Imports StructureMap

<Pluggable("IUnitOfMeasureService")> _
Public Class UnitOfMeasureServiceWrapper
    Implements Brinofen.Services.Interfaces.IUnitOfMeasureService

    Public Function GetByUnitOfMeasureId(ByVal unitOfMeasureID As Short) As Brinofen.BusinessObjects.UnitOfMeasure Implements Brinofen.Services.Interfaces.IUnitOfMeasureService.GetByUnitOfMeasureId
        Return UnitOfMeasureService.GetByUnitOfMeasureId(unitOfMeasureID)
    End Function

    ''' <summary>
    ''' Unlike the static method, this one requires a transaction argument, though a caller may
    ''' still pass Nothing.
    ''' </summary>
    Public Function GetByUomName(ByVal unit As String, ByVal transaction As SqlTransaction) As Brinofen.BusinessObjects.UnitOfMeasure Implements Brinofen.Services.Interfaces.IUnitOfMeasureService.GetByUomName
        Return UnitOfMeasureService.GetByUomName(unit, transaction)
    End Function

    ''' <summary>
    ''' The UnitOfMeasureList is returned through the interface's IEnumerable type, and baseUnitId
    ''' is passed on as the static method's toUnitID.
    ''' </summary>
    Public Function GetConvertibleUnits(ByVal baseUnitId As Integer) As IEnumerable(Of Brinofen.BusinessObjects.UnitOfMeasure) Implements Brinofen.Services.Interfaces.IUnitOfMeasureService.GetConvertibleUnits
        Return UnitOfMeasureService.GetConvertibleUnits(baseUnitId)
    End Function

    Public Function GetAllUnitOfMeasure() As Brinofen.BusinessObjects.UnitOfMeasureList Implements Brinofen.Services.Interfaces.IUnitOfMeasureService.GetAllUnitOfMeasure
        Return UnitOfMeasureService.GetAllUnitOfMeasure()
    End Function

    ''' <summary>
    ''' The static method treats a null or empty uom as existing, so this returns True for it.
    ''' </summary>
    Public Function CheckUnitOfMeasureExists(ByVal uom As String) As Boolean Implements Brinofen.Services.Interfaces.IUnitOfMeasureService.CheckUnitOfMeasureExists
        Return UnitOfMeasureService.CheckUnitOfMeasureExists(uom)
    End Function
End Class

Imports System.Data.SqlClient

Namespace Interfaces
    Public Interface IUnitOfMeasureService
        ''' <summary>
        ''' Takes a Short id, while GetConvertibleUnits takes an Integer, so a caller holding an
        ''' Integer id must narrow it.
        ''' </summary>
        Function GetByUnitOfMeasureId(unitOfMeasureID As Short) As Brinofen.BusinessObjects.UnitOfMeasure
        ''' <summary>
        ''' Unlike the other lookups, takes a non-optional SqlTransaction, so the read can join the
        ''' caller's open transaction.
        ''' </summary>
        Function GetByUomName(unit As String, transaction As SqlTransaction) As Brinofen.BusinessObjects.UnitOfMeasure
        Function GetConvertibleUnits(baseUnitId As Integer) As IEnumerable(Of Brinofen.BusinessObjects.UnitOfMeasure)
        Function GetAllUnitOfMeasure() As Brinofen.BusinessObjects.UnitOfMeasureList
        Function CheckUnitOfMeasureExists(uom As String) As Boolean
    End Interface
End Namespace

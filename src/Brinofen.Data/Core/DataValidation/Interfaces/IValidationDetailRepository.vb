Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.DataValidation

Namespace Global.Brinofen.Data.Core.DataValidation.Interfaces

    ''' <summary>
    ''' ValidationDetailRepository implements this; each write accepts an optional transaction so it
    ''' can join work the caller already has open.
    ''' </summary>
    Public Interface IValidationDetailRepository
        Function GetByValidationID(ByVal validationID As Long) As ValidationDetailList
        Function GetDetailsByValidationIdDetailTypeId(ByVal validationID As Long, ByVal validationDetailTypeId As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As ValidationDetail
        ''' <summary>
        ''' Insert and Update take the same eight values in the same order. The shown Insert returns
        ''' the procedure's scalar converted to Integer, and Update returns the ExecuteNonQuery
        ''' result.
        ''' </summary>
        Function Insert(ByVal validationDetailID As Nullable(Of Long), ByVal validationID As Long, ByVal validationDetailTypeID As Long, ByVal expectedAmount As Decimal, ByVal expectedQuantity As Decimal, ByVal amount As Decimal, ByVal quantity As Decimal, ByVal status As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Function Update(ByVal validationDetailID As Nullable(Of Long), ByVal validationID As Long, ByVal validationDetailTypeID As Long, ByVal expectedAmount As Decimal, ByVal expectedQuantity As Decimal, ByVal amount As Decimal, ByVal quantity As Decimal, ByVal status As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ''' <summary>
        ''' status is Short here, unlike the Integer status of Insert and Update, and it is keyed by
        ''' validation rather than by detail ID.
        ''' </summary>
        Function UpdateStatus(ByVal validationID As Long, ByVal status As Short, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
    End Interface

End Namespace

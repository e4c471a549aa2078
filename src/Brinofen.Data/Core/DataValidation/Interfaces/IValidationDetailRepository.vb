Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.DataValidation

Namespace Global.Brinofen.Data.Core.DataValidation.Interfaces

    Public Interface IValidationDetailRepository
        Function GetByValidationID(ByVal validationID As Long) As ValidationDetailList
        Function GetDetailsByValidationIdDetailTypeId(ByVal validationID As Long, ByVal validationDetailTypeId As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As ValidationDetail
        Function Insert(ByVal validationDetailID As Object, ByVal validationID As Object, ByVal validationDetailTypeID As Object, ByVal expectedAmount As Object, ByVal expectedQuantity As Object, ByVal amount As Object, ByVal quantity As Object, ByVal status As Object, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Function Update(ByVal validationDetailID As Object, ByVal validationID As Object, ByVal validationDetailTypeID As Object, ByVal expectedAmount As Object, ByVal expectedQuantity As Object, ByVal amount As Object, ByVal quantity As Object, ByVal status As Object, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Function UpdateStatus(ByVal validationID As Long, ByVal status As Short, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
    End Interface

End Namespace

Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.DataValidation

Namespace Global.Brinofen.Data.Core.DataValidation.Interfaces

    Public Interface IValidationDetailTypeRepository
        Function GetByID(ByVal validationDetailTypeID As Long) As ValidationDetailType
        Sub Insert(ByVal validationDetailTypeID As Object, ByVal pollPOSID As Object, ByVal code As Object, ByVal description As Object, ByVal currentTime As DateTime, ByVal value6 As Boolean, Optional ByVal transaction As SqlTransaction = Nothing)
    End Interface

End Namespace

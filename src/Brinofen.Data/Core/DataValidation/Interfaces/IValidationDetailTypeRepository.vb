Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.DataValidation

Namespace Global.Brinofen.Data.Core.DataValidation.Interfaces

    Public Interface IValidationDetailTypeRepository
        Function GetByID(ByVal validationDetailTypeID As Long) As ValidationDetailType
        ''' <summary>
        ''' Looks up a detail type by poll POS ID and code; passing a transaction lets the lookup
        ''' see rows written earlier in that same transaction.
        ''' </summary>
        Function [Select](ByVal pollPosID As Long, ByVal code As String, Optional ByVal transaction As SqlTransaction = Nothing) As ValidationDetailType
        ''' <summary>
        ''' validationDetailTypeID is nullable, so a caller may leave it unset.
        ''' </summary>
        Sub Insert(ByVal validationDetailTypeID As Nullable(Of Long), ByVal pollPOSID As Long, ByVal code As String, ByVal description As String, ByVal currentTime As DateTime, ByVal value6 As Boolean, Optional ByVal transaction As SqlTransaction = Nothing)
    End Interface

End Namespace

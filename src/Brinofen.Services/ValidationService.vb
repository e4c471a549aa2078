Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.DataValidation
Imports Brinofen.Data.Core.DataValidation

''' <summary>The validation runs (day and cashier checksums of the POS against the polled data) and their status.</summary>
Public Class ValidationService

    ''' <summary>The validations of the type for the business day that wait to run; entity 0 for all entities.</summary>
    Public Shared Function ListAllReadyToRun(ByVal entityID As Long, ByVal businessDay As Date, ByVal validationType As ValidationType) As List(Of Validation)
        Dim validations As New List(Of Validation)
        Using reader As IDataReader = ValidationRepository.qryMMSValidation_ListAllReadyToRun_Reader(entityID, businessDay.Date, CInt(validationType))
            While reader.Read()
                validations.Add(New Validation(reader))
            End While
        End Using
        Return validations
    End Function

    Public Shared Function UpdateStatus(ByVal validationID As Long?, ByVal status As ValidationStatus, ByVal notes As String, ByVal userID As Long, ByVal transaction As SqlTransaction) As Integer
        Return ValidationRepository.qryMMSValidation_UpdateStatus(validationID.GetValueOrDefault(), CInt(status), notes, userID, Date.UtcNow, transaction)
    End Function

End Class

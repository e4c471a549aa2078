' Finds a detail type by poll POS ID and code, creating and inserting one when none exists. The
' repository is resolved from IoC on every access, and an optional transaction lets the lookup and
' the insert share one unit of work.
Imports System.Data.SqlClient
Imports Brinofen.Data.Core.DataValidation.Interfaces
Imports Brinofen.BusinessObjects.DataValidation

Public Class ValidationDetailTypeService

#Region "Repositories"

    Private Shared ReadOnly Property ValidationDetailTypeRepository() As IValidationDetailTypeRepository
        Get
            Return Common.IoC.Resolve(Of IValidationDetailTypeRepository)()
        End Get
    End Property

#End Region

#Region "Public Functionality"

    ''' <summary>
    ''' Looks up the type first and inserts only when nothing is found. The new row gets the given
    ''' description, the current time and a True flag. The result is returned only if its
    ''' ValidationDetailTypeID is positive afterward; otherwise the caller receives Nothing.
    ''' </summary>
    Public Shared Function TranslateType(pollPosID As Long, code As String, description As String, Optional ByVal transaction As SqlTransaction = Nothing) As ValidationDetailType
        Dim detailType As ValidationDetailType

        detailType = [Select](pollPosID, code, transaction)

        If detailType Is Nothing Then
            detailType = New ValidationDetailType(Nothing, pollPosID, code, description, Nothing, 0, True)
            With detailType
                ValidationDetailTypeRepository.Insert(.ValidationDetailTypeID, .PollPOSID, .Code, .Description, Date.Now, True, transaction)
            End With
        End If

        ' A type whose ID is missing or zero, whether it was found or just inserted, makes the
        ' method return Nothing.
        If detailType.ValidationDetailTypeID.HasValue AndAlso detailType.ValidationDetailTypeID.Value > 0 Then
            Return detailType
        Else
            Return Nothing
        End If

    End Function

    Public Shared Function [Select](pollPosID As Long, code As String, Optional ByVal transaction As SqlTransaction = Nothing) As ValidationDetailType
        Return ValidationDetailTypeRepository.[Select](pollPosID, code, transaction)
    End Function

    ''' <summary>
    ''' Plain lookup by primary key with no transaction argument, so it runs outside any open
    ''' transaction.
    ''' </summary>
    Public Shared Function GetByID(validationDetailTypeID As Long) As ValidationDetailType
        Return ValidationDetailTypeRepository.GetByID(validationDetailTypeID)
    End Function

#End Region

End Class

Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ContactTypeService

#Region " Public Methods "

    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' InsertContactType - Creates the ContactType using the Datalayer
    ''' </summary>
    ''' <param name="contactType">The type to be inserted.</param>
    ''' <param name="transaction">Optional transaction</param>
    ''' <returns>The number of rows affected.</returns>
    ''' -----------------------------------------------------------------------------
    Public Shared Function InsertContactType(contactType As ContactType, Optional ByVal transaction As SqlTransaction = Nothing) As Integer

        ' Stays -1 when the insert throws and the exception policy swallows the exception, so
        ' callers must treat -1 as failure.
        Dim retVal As Integer = -1

        Try
            With contactType
                retVal = ContactTypeData.qryRENVATEC_ContactType_Insert(.Description, .ContactTypeID, transaction)
            End With

            'Returns -1 or the number of rows affected.
        Catch ex As Exception
            ' HandleException returns True when the policy asks for a rethrow; otherwise execution
            ' falls through to the return.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return retVal

    End Function


    ''' <summary>
    ''' Gets a contact type by its ID from the database.
    ''' </summary>
    Public Shared Function ContactTypeGetById_Reader(contactTypeID As Integer) As ContactType
        Dim foundContactType As ContactType = Nothing

        Try
            Using dr As IDataReader = ContactTypeData.qryRENVATEC_ContactType_GetById_Reader(contactTypeID, Nothing)
                ' Only the first row is read; any further rows for the same ID are ignored.
                If dr.Read Then
                    foundContactType = New ContactType(dr)
                End If

            End Using
        Catch ex As Exception
            ' When the policy swallows the exception, Nothing is returned, the same as for an ID
            ' with no row.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return foundContactType
    End Function


#End Region


End Class

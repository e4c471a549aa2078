' Shared wrappers around DocumentData queries for document rows: inserting a document or a new
' version of one, linking a document to another, fetching a document by ID and saving an edited
' row. The error handling matches the document-format service. The "Service Policy" policy chooses
' between rethrowing and falling through to 0, Nothing or -1.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class DocumentService
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Returns the KeyColumn value of the first returned row, which is the new version's key. It
    ''' returns 0 when there is no row or the error was swallowed.
    ''' </summary>
    Public Shared Function InsertNewVersion(ByVal documentID As Long) As Long
        Dim insertedRows As DataSet = Nothing
        Try
            insertedRows = Brinofen.Data.DocumentData.qryRENVATECDocument_InsertNewVersion(documentID,
                "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return If(ServicesUtility.DataSetHasRows(insertedRows), CType(insertedRows.Tables(0).Rows(0)("KeyColumn"), Long), 0L)
    End Function

    Public Shared Function UpdateLinkDocumentID(ByVal documentID As Long, ByVal linkDocumentID As Long) As Integer
        ' -1 marks a swallowed exception and is distinct from a 0-row update.
        Dim ret As Int32 = (-1)
        Try
            ret = Brinofen.Data.DocumentData.qryRENVATECDocument_UpdateLinkDocumentIDByDocumentID(documentID, linkDocumentID, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ret
    End Function

    Public Shared Function GetByID(ByVal documentID As Long) As DataRow
        Dim table0 As DataSet = Nothing
        Try
            table0 = Brinofen.Data.DocumentData.qryRENVATECDocument_GetByID(documentID, "table0",
                Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' Nothing means no document was found or the error was swallowed.
        Return If(ServicesUtility.DataSetHasRows(table0), table0.Tables(0).Rows(0), Nothing)
    End Function

    Public Shared Function Insert(ByVal title As String, ByVal language As String, ByVal libraryGroupID As Long, ByVal ownerID As Long) As Long
        Dim insertedRows As DataSet = Nothing
        Try
            insertedRows = Brinofen.Data.DocumentData.qryRENVATECDocument_Insert(title, language, libraryGroupID, ownerID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' For example, a returned KeyColumn of 7 gives 7, and an empty result gives 0.
        Return If(ServicesUtility.DataSetHasRows(insertedRows), CType(insertedRows.Tables(0).Rows(0)("KeyColumn"), Long), 0L)
    End Function

    Public Shared Function UpdateByID(ByVal documentID As Long, ByVal documentRow As DataRow) As Integer
        Dim ret As Int32 = (-1)
        Try
            ' The row must belong to a table inside a DataSet, because the whole owning DataSet is
            ' passed, not just this row. A Nothing row raises NullReferenceException inside the
            ' Try and is left to the policy.
            ret = Brinofen.Data.DocumentData.Update_qryRENVATECDocument_GetByID(documentID, documentRow.Table.DataSet, "table0", Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ret
    End Function

End Class

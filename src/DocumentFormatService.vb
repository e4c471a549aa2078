' Shared wrappers around DocumentData queries that insert, read and update document-format rows.
' Every data call except the vendor lookup runs inside a Try, where the "Service Policy" exception
' policy decides whether to rethrow. If the policy swallows the exception, the method falls
' through to a default result: 0 for inserts, Nothing for row lookups and -1 for updates. Inserts
' read the new key from the "KeyColumn" field of the first row of the first table.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class DocumentFormatService
    ''' <summary>
    ''' All members are Shared, so an instance is never needed to call them.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Shared Function Insert(ByVal documentID As Long, ByVal documentFormat As String, ByVal userFileName As String, ByVal systemFileName As String) As Long
        Dim insertedRows As DataSet = Nothing
        Try
            ' "table0" is the name given to the result table, and the code reads only Tables(0) of
            ' the result.
            insertedRows = Brinofen.Data.DocumentData.qryRENVATECDocumentFormat_Insert(documentID, documentFormat, userFileName,
                systemFileName, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            ' HandleException returning True means the policy asks for a rethrow, and the bare
            ' Throw keeps the original stack. Otherwise insertedRows is still Nothing, and the
            ' return relies on DataSetHasRows reporting no rows.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' For example, if the first row's KeyColumn is 42, the method returns 42. If no row comes
        ' back or the error was swallowed, it returns 0, so callers should treat 0 as "not
        ' inserted".
        Return If(ServicesUtility.DataSetHasRows(insertedRows), CType(insertedRows.Tables(0).Rows(0)("KeyColumn"), Long), 0L)
    End Function

    ''' <summary>
    ''' Despite the name, only the first matching row is returned and any further rows are
    ''' discarded. Nothing is returned when there are no rows.
    ''' </summary>
    Public Shared Function ListByDocumentID(ByVal documentID As Long) As DataRow
        Dim table0 As DataSet = Nothing
        Try
            table0 = Brinofen.Data.DocumentData.qryRENVATECDocumentFormat_ListByDocumentID(documentID, "table0",
                Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return If(ServicesUtility.DataSetHasRows(table0), table0.Tables(0).Rows(0), Nothing)
    End Function

    Public Shared Function UpdateByID(ByVal documentFormatID As Long, ByVal ds As DataSet) As Integer
        ' -1 survives only when the policy swallows an exception, which keeps that case separate
        ' from an update that affected 0 rows.
        Dim ret As Int32 = (-1)
        Try
            ' The caller's whole DataSet is handed over, not a single row.
            ret = Brinofen.Data.DocumentData.Update_qryRENVATECDocumentFormat_GetByID(documentFormatID, ds, "table0", Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Unlike Insert, the third argument is a thumbnail filename, and a document type is also
    ''' passed.
    ''' </summary>
    Public Shared Function InsertWithType(ByVal documentID As Long, ByVal documentFormat As String, ByVal thumbnailFilename As String, ByVal doctype As String, ByVal systemFileName As String) As Long
        Dim insertedRows As DataSet = Nothing
        Try
            insertedRows = Brinofen.Data.DocumentData.qryRENVATECDocumentFormat_Insert_withtype(documentID, documentFormat, thumbnailFilename, doctype, systemFileName,
                "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return If(ServicesUtility.DataSetHasRows(insertedRows), CType(insertedRows.Tables(0).Rows(0)("KeyColumn"), Long), 0L)
    End Function

    Public Shared Function UpdateFilename(ByVal documentFormatID As Long, ByVal filename As String) As Integer
        Dim ret As Int32 = (-1)
        Try
            ret = Brinofen.Data.DocumentData.qryRENVATECDocumentFormat_UpdateFilename(documentFormatID, filename, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ret
    End Function

    Public Shared Function UpdateThumbnailFilename(ByVal documentFormatID As Long, ByVal thumbnailFilename As String) As Integer
        Dim ret As Int32 = (-1)
        Try
            ret = Brinofen.Data.DocumentData.qryRENVATECDocumentFormat_UpdateThumbnailFilename(documentFormatID, thumbnailFilename, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' The file size is taken and passed on as a String, not a number.
    ''' </summary>
    Public Shared Function UpdateFilesize(ByVal documentFormatID As Long, ByVal filesize As String) As Integer
        Dim ret As Int32 = (-1)
        Try
            ret = Brinofen.Data.DocumentData.qryRENVATECDocumentFormat_UpdateFilesizeByID(documentFormatID, filesize, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ret
    End Function

    Public Shared Function GetByID(ByVal id As Long) As DataRow
        Dim table0 As DataSet = Nothing
        Try
            table0 = Brinofen.Data.DocumentData.qryRENVATECDocumentFormat_GetByID(id, "table0",
                Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' Nothing means no row was found or the error was swallowed.
        Return If(ServicesUtility.DataSetHasRows(table0), table0.Tables(0).Rows(0), Nothing)
    End Function

    ''' <summary>
    ''' Gets vendor ID from a document format
    ''' </summary>
    ''' <param name="documentFormatID">document format id</param>
    ''' <returns>vendor ID</returns>
    Public Shared Function GetVendorIDFromDocumentFormat(ByVal documentFormatID As Long) As Long
        ' This call has no Try or policy handling, so any exception reaches the caller directly.
        Return Brinofen.Data.Core.Core.SystemSetup.DocumentFormatRepository.GetVendorIDFromDocumentFormat_Scalar(documentFormatID)
    End Function
End Class

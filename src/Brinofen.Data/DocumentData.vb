Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps the document and document-format queries as shared functions. Each one builds a
    ''' SqlParameter array and hands it, with the query name, to DataUtility, which returns either a
    ''' DataSet (reads and inserts) or an Integer from ExecuteNonQuery (targeted updates). The
    ''' Update_ methods are the write-back half of the GetByID reads. A DataSet filled under a given
    ''' tableName is passed back with that same tableName to DataSetUpdate.SaveChanges. Optional
    ''' connection and transaction arguments are forwarded unchanged, so several calls can share one
    ''' transaction. No state is kept between calls.
    ''' </summary>
    Public Class DocumentData

        ''' <summary>
        ''' Reads one document by id. The default tableName "table0" is the same default that
        ''' Update_qryRENVATECDocument_GetByID uses, so a DataSet filled here can be written back
        ''' there without naming the table.
        ''' </summary>
        Public Shared Function qryRENVATECDocument_GetByID(
            ByVal documentID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Connection, transaction and timeout are forwarded unchanged. A timeout of 0 is
            ' passed as is, so what 0 means is decided inside DataUtility.ExecuteDataSet.
            Return DataUtility.ExecuteDataSet("qryRENVATECDocument_GetByID", {New SqlParameter("@documentID", documentID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Creates a document row and returns whatever DataSet the query produces, so any new id
        ''' has to be read from the table named tableName rather than from an output parameter.
        ''' </summary>
        Public Shared Function qryRENVATECDocument_Insert(
            ByVal title As String,
            ByVal language As String,
            ByVal libraryGroupID As Long,
            ByVal ownerID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' A String argument of Nothing gives a SqlParameter whose Value is Nothing. SqlClient
            ' treats that as not supplied rather than as SQL NULL, so the query's default applies,
            ' or the call fails if the query has none.
            Return DataUtility.ExecuteDataSet("qryRENVATECDocument_Insert", {
                New SqlParameter("@title", title),
                New SqlParameter("@language", language),
                New SqlParameter("@libraryGroupID", libraryGroupID),
                New SqlParameter("@ownerID", ownerID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sends only the existing document's id; what the new version copies and which rows come
        ''' back are decided by the query.
        ''' </summary>
        Public Shared Function qryRENVATECDocument_InsertNewVersion(
            ByVal documentID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECDocument_InsertNewVersion", {New SqlParameter("@documentID", documentID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Returns the Integer from ExecuteNonQuery and has no connection argument. Nothing is
        ''' passed in its place, so the transaction argument is the only way to run this inside a
        ''' caller's unit of work.
        ''' </summary>
        Public Shared Function qryRENVATECDocument_UpdateLinkDocumentIDByDocumentID(
            ByVal documentID As Long,
            ByVal linkDocumentID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECDocument_UpdateLinkDocumentIDByDocumentID", {New SqlParameter("@documentID", documentID), New SqlParameter("@linkDocumentID", linkDocumentID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECDocumentFormat_GetByID(
            ByVal id As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECDocumentFormat_GetByID", {New SqlParameter("@id", id)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sends userFileName and systemFileName as two separate values for one format row
        ''' belonging to documentID.
        ''' </summary>
        Public Shared Function qryRENVATECDocumentFormat_Insert(
            ByVal documentID As Long,
            ByVal documentFormat As String,
            ByVal userFileName As String,
            ByVal systemFileName As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECDocumentFormat_Insert", {
                New SqlParameter("@documentID", documentID),
                New SqlParameter("@documentFormat", documentFormat),
                New SqlParameter("@userFileName", userFileName),
                New SqlParameter("@systemFileName", systemFileName)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECDocumentFormat_Insert_withtype(
            ByVal documentID As Long,
            ByVal documentFormat As String,
            ByVal thumbnailFilename As String,
            ByVal doctype As String,
            ByVal systemFileName As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECDocumentFormat_Insert_withtype", {
                New SqlParameter("@documentID", documentID),
                New SqlParameter("@documentFormat", documentFormat),
                New SqlParameter("@thumbnailFilename", thumbnailFilename),
                New SqlParameter("@doctype", doctype),
                New SqlParameter("@systemFileName", systemFileName)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECDocumentFormat_ListByDocumentID(
            ByVal documentID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECDocumentFormat_ListByDocumentID", {New SqlParameter("@documentID", documentID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sends a new filename for one format row keyed by documentFormatID; the thumbnail name is
        ''' changed by its own method further down.
        ''' </summary>
        Public Shared Function qryRENVATECDocumentFormat_UpdateFilename(
            ByVal documentFormatID As Long,
            ByVal filename As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECDocumentFormat_UpdateFilename", {New SqlParameter("@documentFormatID", documentFormatID), New SqlParameter("@filename", filename)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Filesize is a String, so SqlParameter infers a string type from it and any conversion to
        ''' a number is left to the query.
        ''' </summary>
        Public Shared Function qryRENVATECDocumentFormat_UpdateFilesizeByID(
            ByVal documentFormatID As Long,
            ByVal filesize As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECDocumentFormat_UpdateFilesizeByID", {New SqlParameter("@documentFormatID", documentFormatID), New SqlParameter("@filesize", filesize)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECDocumentFormat_UpdateThumbnailFilename(
            ByVal documentFormatID As Long,
            ByVal thumbnailFilename As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECDocumentFormat_UpdateThumbnailFilename", {
                New SqlParameter("@documentFormatID", documentFormatID),
                New SqlParameter("@thumbnailFilename", thumbnailFilename)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Always sends exactly seven keyword slots for the record identified by id. To give fewer,
        ''' pass Nothing for the rest, which leaves those parameters unsupplied. Unlike most methods
        ''' here it takes no timeout and calls the shorter ExecuteNonQuery form.
        ''' </summary>
        Public Shared Function qryRENVATECKeyWord_InsertDocumentKeywords(
            ByVal id As Long,
            ByVal k1 As String,
            ByVal k2 As String,
            ByVal k3 As String,
            ByVal k4 As String,
            ByVal k5 As String,
            ByVal k6 As String,
            ByVal k7 As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECKeyWord_InsertDocumentKeywords", {
                New SqlParameter("@id", id),
                New SqlParameter("@k1", k1),
                New SqlParameter("@k2", k2),
                New SqlParameter("@k3", k3),
                New SqlParameter("@k4", k4),
                New SqlParameter("@k5", k5),
                New SqlParameter("@k6", k6),
                New SqlParameter("@k7", k7)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Writes back edits made to a DataSet that qryRENVATECDocument_GetByID filled. tableName
        ''' must name the same table inside dataSet, and documentID is the only parameter handed to
        ''' SaveChanges.
        ''' </summary>
        Public Shared Function Update_qryRENVATECDocument_GetByID(ByVal documentID As Long, ByVal dataSet As DataSet, Optional ByVal tableName As String = "table0", Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataSetUpdate.SaveChanges("Update_qryRENVATECDocument_GetByID", {New SqlParameter("@documentID", documentID)}, dataSet, tableName, transaction)
        End Function

        ''' <summary>
        ''' Saves a DataSet filled by qryRENVATECDocumentFormat_GetByID; pass the same tableName
        ''' that was used to fill it (the default is table0 on both sides).
        ''' </summary>
        Public Shared Function Update_qryRENVATECDocumentFormat_GetByID(ByVal documentFormatID As Long, ByVal dataSet As DataSet, Optional ByVal tableName As String = "table0", Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataSetUpdate.SaveChanges("Update_qryRENVATECDocumentFormat_GetByID", {New SqlParameter("@documentFormatID", documentFormatID)}, dataSet, tableName, transaction)
        End Function
    End Class

End Namespace

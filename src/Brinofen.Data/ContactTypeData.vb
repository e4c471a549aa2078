Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers around the contact type procedures, each taking an optional transaction.
    ''' </summary>
    Public Class ContactTypeData

        Public Shared Function qryRENVATEC_ContactType_GetById_Reader(
            ByVal contactTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Fetches one contact type by its Integer key.
            Return DataUtility.ExecuteReader("qryRENVATEC_ContactType_GetById", {New SqlParameter("@contactTypeID", contactTypeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes contactTypeID as a plain input, so the caller chooses the key. Nothing is read
        ''' back, and the return value is only what ExecuteNonQuery reports.
        ''' </summary>
        Public Shared Function qryRENVATEC_ContactType_Insert(
            ByVal description As String,
            ByVal contactTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATEC_ContactType_Insert", {New SqlParameter("@description", description), New SqlParameter("@contactTypeID", contactTypeID)}, Nothing, transaction)
        End Function
    End Class

End Namespace

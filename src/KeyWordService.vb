' Passes a document ID and seven keyword strings straight to one insert query and returns its
' integer result, or -1 when the Enterprise Library "Service Policy" handles an exception without
' asking for a rethrow.
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class KeyWordService

    Public Shared Function InsertDocumentKeywords(ByVal id As Long, ByVal k1 As String, _
     ByVal k2 As String, ByVal k3 As String, ByVal k4 As String, _
     ByVal k5 As String, ByVal k6 As String, ByVal k7 As String _
    ) As Integer

        Dim retVal As Integer = -1

        Try
            retVal = Data.DocumentData.qryRENVATECKeyWord_InsertDocumentKeywords( _
             id, k1, _
             k2, k3, _
             k4, k5, _
             k6, k7 _
            )
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return retVal
    End Function

End Class

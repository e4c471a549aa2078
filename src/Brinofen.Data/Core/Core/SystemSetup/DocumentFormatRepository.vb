Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Core.SystemSetup

    Public Class DocumentFormatRepository

        ''' <summary>
        ''' CLng converts the scalar, so a Nothing result becomes 0, while DBNull or a value outside
        ''' the Long range throws. A returned 0 can therefore mean no result.
        ''' </summary>
        Public Shared Function GetVendorIDFromDocumentFormat_Scalar(
            ByVal documentFormatID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            Return CLng(DataUtility.ExecuteScalar("GetVendorIDFromDocumentFormat", {New SqlParameter("@documentFormatID", documentFormatID)}, Nothing, transaction))
        End Function
    End Class

End Namespace

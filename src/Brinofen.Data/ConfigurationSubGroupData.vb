Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Each method is Shared, so callers use it through the class name without creating an
    ''' instance.
    ''' </summary>
    Public Class ConfigurationSubGroupData

        Public Shared Function qryRENVATECConfigurationSubGroup_SelectAll_Reader(
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Runs the select-all procedure with an empty parameter array, so the optional
            ' transaction is the only value the caller can pass through.
            Return DataUtility.ExecuteReader("qryRENVATECConfigurationSubGroup_SelectAll", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace

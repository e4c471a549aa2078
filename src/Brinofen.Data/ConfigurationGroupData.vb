Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' A single wrapper that opens a parameterless reader over all configuration groups, which the
    ''' caller closes.
    ''' </summary>
    Public Class ConfigurationGroupData

        Public Shared Function qryRENVATECConfigurationGroup_SelectAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECConfigurationGroup_SelectAll", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace

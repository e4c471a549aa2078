Imports System.Configuration
Imports System.Data.SqlClient

Partial Public Class ServiceCache

    ''' <summary>The extra key of the entries that belong to the host's database (its connection string's catalog), so hosts of different databases never share them.</summary>
    Public Shared ReadOnly Property SecureCacheKey As String
        Get
            Dim setting = ConfigurationManager.ConnectionStrings(Brinofen.Data.DataUtility.ConnectionStringName)
            Return If(setting Is Nothing, String.Empty, New SqlConnectionStringBuilder(setting.ConnectionString).InitialCatalog)
        End Get
    End Property

End Class

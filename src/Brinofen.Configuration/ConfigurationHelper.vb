Imports System.Configuration

Namespace Global.Brinofen.Configuration

    Public Class ConfigurationHelper

        ''' <summary>Whether the host runs with a configuration file of its own.</summary>
        Public Shared Function IsBaseConfigured() As Boolean
            Return IO.File.Exists(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile)
        End Function

        ''' <summary>The section of the host's configuration file that is of type T, whatever its name; Nothing when there is none.</summary>
        Public Shared Function GetSection(Of T As ConfigurationSection)() As T
            Dim config As System.Configuration.Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
            Return config.Sections.OfType(Of T)().FirstOrDefault()
        End Function

    End Class

End Namespace

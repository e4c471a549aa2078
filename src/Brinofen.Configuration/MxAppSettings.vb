Imports System.Configuration

Namespace Global.Brinofen.Configuration

    ''' <summary>The library's settings, each read from the host's appSettings under its own name.</summary>
    Public Class MxAppSettings

        ''' <summary>
        ''' AppSettings gives Nothing for an absent key, so each string setting below is Nothing
        ''' when unset; each getter reads the setting again on every call.
        ''' </summary>
        Private Shared Function Setting(ByVal key As String) As String
            Return ConfigurationManager.AppSettings(key)
        End Function

        Public Shared ReadOnly Property Application_URL As String
            Get
                Return Setting("Application_URL")
            End Get
        End Property

        ''' <summary>
        ''' Tells an absent key (False) apart from a key set to an empty value (True).
        ''' </summary>
        Public Shared ReadOnly Property Application_URL_KeyExists As Boolean
            Get
                Return Setting("Application_URL") IsNot Nothing
            End Get
        End Property

        Public Shared ReadOnly Property ConnectionString_KeyExists As Boolean
            Get
                ' Looks in the connectionStrings section, not appSettings, under the name that
                ' DataUtility.ConnectionStringName gives.
                Return ConfigurationManager.ConnectionStrings(Brinofen.Data.DataUtility.ConnectionStringName) IsNot Nothing
            End Get
        End Property

        Public Shared ReadOnly Property CompressedTLDDropLocation As String
            Get
                Return Setting("CompressedTLDDropLocation")
            End Get
        End Property

        Public Shared ReadOnly Property DLPSFailedCalculationRetries As Integer
            Get
                ' An absent key falls back to "0", which gives 0; text such as "2.5" goes through
                ' CInt and rounds to 2, and non-numeric text throws InvalidCastException.
                Return CInt(If(Setting("DLPSFailedCalculationRetries"), "0"))
            End Get
        End Property

        Public Shared ReadOnly Property InTouchEmployeeExportManagerName As String
            Get
                Return Setting("InTouchEmployeeExportManagerName")
            End Get
        End Property

        Public Shared ReadOnly Property InTouchEmployeeExportServerDir As String
            Get
                Return Setting("InTouchEmployeeExportServerDir")
            End Get
        End Property

        Public Shared ReadOnly Property PolledDataTransactionLogEnabled As Boolean
            Get
                ' An absent key means False; the text is parsed as a Boolean, so "true" in any
                ' letter case gives True and a value such as "yes" throws.
                Return CBool(If(Setting("PolledDataTransactionLogEnabled"), "False"))
            End Get
        End Property

        Public Shared ReadOnly Property ProprietaryKey As String
            Get
                Return Setting("ProprietaryKey")
            End Get
        End Property

        Public Shared ReadOnly Property ReportCachedDirectory As String
            Get
                Return Setting("ReportCachedDirectory")
            End Get
        End Property

        Public Shared ReadOnly Property StmDataFileExportPath As String
            Get
                Return Setting("StmDataFileExportPath")
            End Get
        End Property

        Public Shared ReadOnly Property StmDataFilePath As String
            Get
                Return Setting("StmDataFilePath")
            End Get
        End Property

        ''' <summary>Minutes a compiled XSLT stays cached after its last use.</summary>
        Public Shared ReadOnly Property XslCompiledTranformCacheSlidingDuration As Double
            Get
                ' An absent key means 0 minutes; CDbl parses with the current culture, so whether
                ' "1.5" or "1,5" is read as one and a half depends on the machine's decimal
                ' separator.
                Return CDbl(If(Setting("XslCompiledTranformCacheSlidingDuration"), "0"))
            End Get
        End Property

    End Class

    ''' <summary>The host's configuration lacks what a feature needs.</summary>
    Public Class MxConfigurationException
        Inherits RENVATEC.Utilities.MxException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace

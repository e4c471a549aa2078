Imports RENVATEC.Utilities

Namespace Global.Brinofen.Common.Logging

    Public Enum LogCategory
        Application
    End Enum

    ''' <summary>The log that services take through their constructors.</summary>
    Public Interface ILogger
        Sub LogError(ByVal category As LogCategory, ByVal eventId As String, ByVal priority As Integer, ByVal title As String, ByVal message As String)
    End Interface

    ''' <summary>ILogger on MxLogger: the entry goes where the host's config file sends the library's log.</summary>
    Public Class Logger
        Implements ILogger

        Public Sub LogError(ByVal category As LogCategory, ByVal eventId As String, ByVal priority As Integer, ByVal title As String, ByVal message As String) Implements ILogger.LogError
            MxLogger.LogError(CType([Enum].Parse(GetType(MxLogger.LogCategory), category.ToString()), MxLogger.LogCategory), "{0} (event {1}): {2}", title, eventId, message)
        End Sub

    End Class

End Namespace

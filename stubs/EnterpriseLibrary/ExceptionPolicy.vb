' Stands in for Microsoft.Practices.EnterpriseLibrary.ExceptionHandling (Enterprise Library's
' exception handling block, not served). A policy is an appSettings entry of the host's config file,
' key "ExceptionPolicy:<policy name>", value its post-handling action: NotifyRethrow (the caller
' rethrows) or None (the caller goes on). Every handled exception is logged through Trace, so the
' host's <system.diagnostics> listeners say where it goes (console, file).
Namespace Global.Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

    Public NotInheritable Class ExceptionPolicy

        Private Sub New()
        End Sub

        Public Shared Function HandleException(ByVal exceptionToHandle As Exception, ByVal policyName As String) As Boolean
            Dim action As String = ConfigurationManager.AppSettings("ExceptionPolicy:" & policyName)
            If action Is Nothing Then
                Throw New ConfigurationErrorsException(String.Format("No exception policy named ""{0}"" in the config file.", policyName), exceptionToHandle)
            End If
            Trace.TraceError("{0}: {1}", policyName, exceptionToHandle)
            Select Case action
                Case "NotifyRethrow" : Return True
                Case "None" : Return False
                Case Else
                    Throw New ConfigurationErrorsException(String.Format("Exception policy ""{0}"" has an unknown post-handling action ""{1}"".", policyName, action), exceptionToHandle)
            End Select
        End Function

    End Class

End Namespace

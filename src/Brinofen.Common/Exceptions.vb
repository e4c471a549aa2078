Imports System.Data.SqlClient
Imports RENVATEC.Utilities

Namespace Global.Brinofen.Common

    ''' <summary>Tells a SQL Server deadlock (error 1205) apart, so the caller can retry in a new transaction.</summary>
    Public Class DeadlockException

        Public Shared Function CheckDeadlockException(ByVal ex As Exception) As Boolean
            While ex IsNot Nothing
                If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 1205 Then Return True
                ex = ex.InnerException
            End While
            Return False
        End Function

    End Class

    Public Class DeadLockLogger

        ''' <summary>Records the deadlock in the library's log (the log that the host's config file names).</summary>
        Public Shared Sub LogErrorToDatabase(ByVal ex As Exception)
            MxLogger.LogError(MxLogger.LogCategory.Database, MxLogger.EventId.DATABASE_ERRORS, 0, "Deadlock", Nothing, "{0}", ex.ToString())
        End Sub

    End Class

    ''' <summary>A validation detail code that no rule handles.</summary>
    Public Class ValidateDetailUnhandledTypeException
        Inherits MxException

        Public Sub New(ByVal code As String)
            MyBase.New(String.Format("Unhandled validation detail type {0}", code))
        End Sub
    End Class

End Namespace

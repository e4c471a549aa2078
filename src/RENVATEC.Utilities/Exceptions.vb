Namespace Global.RENVATEC.Utilities

    ''' <summary>A failure that the library itself reports (bad setup, missing data).</summary>
    Public Class MxException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal innerException As Exception)
            MyBase.New(message, innerException)
        End Sub
    End Class

    ''' <summary>An insert that would repeat a row of a unique index.</summary>
    Public Class MxUniqueIndexException
        Inherits MxException

        Public Sub New(ByVal message As String, ByVal innerException As Exception)
            MyBase.New(message, innerException)
        End Sub
    End Class

    ''' <summary>A change to a period (or module) that is already closed.</summary>
    Public Class MxPeriodCloseException
        Inherits MxException

        Public Enum ExceptionType
            ModuleClosed
            ModuleClosedForTransactionTime
            NullEntityMxModule
            NullPeriodOpenTime
            NullMxDay
        End Enum

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal type As ExceptionType, ByVal fields As String, ByVal innerException As Exception)
            MyBase.New(String.Format("{0}: {1}", type, fields), innerException)
        End Sub
    End Class

End Namespace

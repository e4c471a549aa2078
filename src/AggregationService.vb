' Declares an empty service class with no members or behavior.
Imports System.Runtime.Remoting.Messaging

Public Class AggregationService
End Class

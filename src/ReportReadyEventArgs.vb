' Event data that carries the CachedReport for a report that is ready; the parameterless
' constructor leaves it Nothing until the property is set.
Imports System
Imports Brinofen.BusinessObjects

Public Class ReportReadyEventArgs
    Inherits EventArgs
    Private _cachedReport As CachedReport
    Public Property CachedReport() As CachedReport
        Get
            Return _cachedReport
        End Get
        Set(ByVal value As CachedReport)
            _cachedReport = value
        End Set
    End Property
    Public Sub New(ByVal cachedReport As CachedReport)
        Me.New()
        _cachedReport = cachedReport
    End Sub
    Public Sub New()
    End Sub
End Class

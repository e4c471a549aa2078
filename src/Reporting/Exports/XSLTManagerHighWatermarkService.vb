' Forwards high-watermark updates to a shared repository method. Unlike the other export services,
' it holds no repository instance, and it returns the repository's integer result unchanged.
Namespace Reporting.Exports

Public Class XSLTManagerHighWatermarkService
    Implements Brinofen.Services.Interfaces.Reporting.Exports.IXSLTManagerHighWatermarkService

#Region " Public Shared Functions "

    Public Function UpdateHighWatermark(ByVal entityId As Int64, ByVal XSLTManagerId As Int64, ByVal highWatermark As Int64) As Integer _
         Implements Interfaces.Reporting.Exports.IXSLTManagerHighWatermarkService.UpdateHighWatermark
        Return Brinofen.Data.Core.Reporting.Exports.XSLTManagerHighWatermarkRepository.UpdateHighWatermark(entityId, XSLTManagerId, highWatermark)
    End Function

#End Region

End Class
End Namespace

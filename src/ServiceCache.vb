' Holds the part of the ServiceCache class that exposes the ASP.NET application cache to the cache
' helpers.
Option Explicit On

Imports System.Web
Imports System.Web.Caching
Imports System.Data.SqlClient

Imports Brinofen.BusinessObjects
Imports Brinofen.Core.BusinessObjects
Imports Brinofen.External.BusinessObjects
Imports OrderingBusinessObjects = Brinofen.Ordering.BusinessObjects
Imports Brinofen.Shared.Contracts.Enums

Partial Public Class ServiceCache

#Region "Properties"

    Private Const CacheTimeFormat As String = "yyyyMMdd HHmmss fff"

    Public Shared Readonly Property Cache() As System.Web.Caching.Cache
        Get
            ' Outside an HTTP request, such as in a background task, there is no current context,
            ' so this property returns Nothing.
            If HttpContext.Current IsNot Nothing Then
                Return HttpContext.Current.Cache
            Else
                Return Nothing
            End If
        End Get
    End Property

#End Region

End Class

' Combines the output files of its report providers into a single zip archive. The five-argument
' constructor chains through the shorter ones to set the title, download name, providers and two
' flags. One flag picks which provider type is reported, and the other is handed to the
' compressor. Only the two-argument ProduceReport does any work.
Imports Brinofen.BusinessObjects
Imports System.IO
Imports RENVATEC.Utilities.mod_RENVATEC_Compression

Public Class ZipReportCombiner
    Inherits ReportCombinerBase

#Region " Private Member Variables "

    Private _includeEmptyFiles As Boolean
    Private _forAllEntities As Boolean

#End Region

#Region " Public Properties "

    Public Overrides ReadOnly Property ProviderType As ProviderType
        Get
            ' _forAllEntities is set only by the five-argument constructor, so objects built with
            ' the other constructors report plain Compressed.
            If _forAllEntities Then
                Return Brinofen.Services.ProviderType.CompressedForAllEntities
            Else
                Return Brinofen.Services.ProviderType.Compressed
            End If
        End Get
    End Property

    Public Property IncludeEmptyFiles As Boolean
        Get
            Return _includeEmptyFiles
        End Get
        Set(value As Boolean)
            _includeEmptyFiles = value
        End Set
    End Property

#End Region

#Region " Constructors "

    Public Sub New(ByVal title As String)
        Me.Title = title
    End Sub

    Public Sub New(ByVal title As String, ByVal downloadFileName As String)
        Me.New(title)
        Me.DownloadFileName = downloadFileName
    End Sub


    Public Sub New(ByVal title As String, ByVal downloadFileName As String, ByVal reportProviderList As List(Of IReportProvider), ByVal includeEmptyFiles As Boolean, ByVal forAllEntities As Boolean)
        Me.New(title, downloadFileName)
        Me.ReportProviders = reportProviderList
        Me._includeEmptyFiles = includeEmptyFiles
        Me._forAllEntities = forAllEntities
    End Sub


#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Does nothing, because the archive is built only by the overload that takes a file name.
    ''' </summary>
    Public Overrides Sub ProduceReport()

    End Sub

    Public Overrides Sub ProduceReport(ByVal fileName As String, ByVal parameters As String)

        ' The target path is split for the compressor, so "exports\daily.zip" gives the directory
        ' "exports" and the archive name "daily.zip".
        CompressFiles(Me.OutputFiles, Path.GetDirectoryName(fileName), Path.GetFileName(fileName), True, IncludeEmptyFiles, False, True)

    End Sub

#End Region

#Region " IExporter Implementation "

    Public Overrides Property ReportFile As String
        Get
            ' The name is fixed and the setter discards assignments, so callers always read "Zip
            ' Archive".
            Return "Zip Archive"
        End Get
        Set(ByVal value As String)
            'do nothing
        End Set
    End Property


    Public Overrides ReadOnly Property ReportType As CachedReport.CachedReportType
        Get
            Return CachedReport.CachedReportType.Zip
        End Get
    End Property

    Public Overrides ReadOnly Property SavedFileExtension As String
        Get
            Return "zip"
        End Get
    End Property

#End Region

End Class

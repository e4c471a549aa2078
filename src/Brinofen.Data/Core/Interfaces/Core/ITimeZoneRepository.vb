Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data.Core.Interfaces.Core

    Public Interface ITimeZoneRepository
        ''' <summary>
        ''' Reads time zones as a List; Save below takes one TimeZone and returns nothing.
        ''' </summary>
        Function GetTimeZones() As List(Of TimeZone)
        Sub Save(ByVal foo As TimeZone)
    End Interface

End Namespace

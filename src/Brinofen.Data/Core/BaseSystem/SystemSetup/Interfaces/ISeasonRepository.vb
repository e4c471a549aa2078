Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.BaseSystem.SystemSetup.Interfaces

    ''' <summary>
    ''' Defines the season storage contract: one read by ID, list reads for all seasons or one
    ''' brand, and Delete and Save, which take a whole Season and return an Integer.
    ''' </summary>
    Public Interface ISeasonRepository
        Function Delete(ByVal o As BusinessObjects.Season) As Integer
        Function GetAll() As BusinessObjects.SeasonList
        Function GetById(ByVal seasonID As Integer) As BusinessObjects.Season
        Function GetSeasonsForBrandID(ByVal brandId As Integer) As BusinessObjects.SeasonList
        Function Save(ByVal o As BusinessObjects.Season) As Integer
    End Interface

End Namespace

' A thin static facade over an ISeasonRepository resolved from the IoC container, passing each
' call straight through with no exception handling. Insert and Update both call the repository's
' Save, so the repository alone decides whether to add or update.
Imports Brinofen.Common
Imports Brinofen.Data.Core.BaseSystem.SystemSetup.Interfaces

Public Class SeasonService
	''' <summary>
	''' Resolved again on every access; this class keeps no cached instance.
	''' </summary>
	Private Shared ReadOnly Property SeasonRepository() As ISeasonRepository
		Get
			Return IoC.Resolve(Of ISeasonRepository)()
		End Get
	End Property

	Public Shared Function GetSeasonsForSelectedBrandID(ByVal brandId As Integer) As BusinessObjects.SeasonList
           Return SeasonRepository.GetSeasonsForBrandID(brandId)
	End Function

	Public Shared Function ListAll() As BusinessObjects.SeasonList
		Return SeasonRepository.GetAll()
	End Function
	Public Shared Function GetById(ByVal seasonID As Integer) As BusinessObjects.Season
		Return SeasonRepository.GetById(seasonID)
	End Function

	Public Shared Function Insert(ByVal o As BusinessObjects.Season) As Integer
		Return SeasonRepository.Save(o)
	End Function

	Public Shared Function Update(ByVal o As BusinessObjects.Season) As Integer
		Return SeasonRepository.Save(o)
	End Function
	Public Shared Function Delete(ByVal o As BusinessObjects.Season) As Integer
		Return SeasonRepository.Delete(o)
	End Function

End Class

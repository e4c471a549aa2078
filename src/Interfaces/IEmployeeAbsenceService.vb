Imports Brinofen.BusinessObjects.Labour

Namespace Interfaces
    Public Interface IEmployeeAbsenceService
        ''' <summary>
        ''' Returns an IEnumerable, while ListAllAbsenceReasons returns an AbsenceReasonCollection.
        ''' </summary>
        Function ListAbsenceReasons() As IEnumerable(Of AbsenceReason)
        Function ListAllAbsenceReasons() As AbsenceReasonCollection
    End Interface
End Namespace

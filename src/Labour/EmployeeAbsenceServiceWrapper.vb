' Exposes the static absence-reason lookup through the IEmployeeAbsenceService interface and
' registers it with StructureMap under that name, so callers can resolve it rather than call the
' static service.
Imports StructureMap
Imports Brinofen.BusinessObjects.Labour
Imports Brinofen.Services.Interfaces

Namespace Labour
    <PluggableAttribute("IEmployeeAbsenceService")>
    Public Class EmployeeAbsenceServiceWrapper
        Implements IEmployeeAbsenceService
        Public Function ListAbsenceReasons() As IEnumerable(Of AbsenceReason) Implements Brinofen.Services.Interfaces.IEmployeeAbsenceService.ListAbsenceReasons
            ' The identity Select returns a LINQ sequence rather than the collection object
            ' itself.
            Return EmployeeAbsenceService.ListAbsenceReasons().Select(Function(x) x)
        End Function

        Function ListAllAbsenceReasons() As AbsenceReasonCollection Implements IEmployeeAbsenceService.ListAllAbsenceReasons
            Dim absenceReasonCollection = EmployeeAbsenceService.ListAbsenceReasons
            Return absenceReasonCollection
        End Function

    End Class


End Namespace

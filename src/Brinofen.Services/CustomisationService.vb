Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>Site customisations: a number per customisation function, set for an entity or for all (entity 0).</summary>
Public Class CustomisationService

    ''' <summary>The entity's value, else the value for all entities; zero when neither is set.</summary>
    Public Shared Function GetCustomisation(ByVal customisationFunction As MxCustomisation.CustomisationFunction, Optional ByVal entityID As Long = 0, Optional ByVal transaction As SqlTransaction = Nothing) As Long
        Dim value As Object = CustomisationData.qryMMSCustomisation_GetValue_Scalar(CInt(customisationFunction), entityID, transaction)
        If value Is Nothing OrElse IsDBNull(value) Then Return 0
        Return CLng(value)
    End Function

End Class

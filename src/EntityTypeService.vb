' Lists entity types through two Data.EntityData queries keyed by an entity type ID, one by level
' and one by the ID itself. Both run their query under the "Service Policy" exception policy and
' rethrow only when the policy asks. They return Nothing instead of a data set when the query
' failed quietly or DataSetValid rejects the result.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects.Descriptors.Localization
Imports Brinofen.BusinessObjects.Descriptors.Query
Imports Brinofen.Contracts
Imports Brinofen.BusinessObjects


Public Class EntityTypeService

#Region " Public Methods "

    Public Shared Function ListByLevel(ByVal entityTypeID As Long) As DataSet

        Dim dsEntityType As DataSet = Nothing
        Try
            dsEntityType = Data.EntityData.qryMMSEntityType_ListByLevel(entityTypeID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
            'do not throw.
            'let it fall through...
        End Try

        ' Callers must check for Nothing, which covers both a swallowed exception and a result
        ' that DataSetValid rejects.
        If ServicesUtility.DataSetValid(dsEntityType) Then
            Return dsEntityType
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function ListByEntityTypeID(ByVal entityTypeID As Long) As DataSet

        Dim dsEntityType As DataSet = Nothing
        Try
            dsEntityType = Data.EntityData.qryMMSEntityType_ListByEntityTypeID(entityTypeID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
            'do not throw.
            'let it fall through...
        End Try

        ' Uses the same Nothing convention as ListByLevel.
        If ServicesUtility.DataSetValid(dsEntityType) Then
            Return dsEntityType
        Else
            Return Nothing
        End If
    End Function

#End Region


End Class

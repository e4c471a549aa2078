' Looks up group-map records and turns them into Task enum values. Set lookups return a DataSet
' that is filtered through ServicesUtility.DataSetValid. Single lookups build a GroupMap from the
' first row of a data reader. Errors go through the Enterprise Library "Service Policy", and a
' swallowed error yields Nothing. The ID-based ConvertGroupMapToTask overload chains GetGroupMap
' into the GroupMap overload, which folds a field and bit pair into one task number.
Imports Brinofen.Data
Imports Brinofen.Configuration
Imports Brinofen.BusinessObjects.Permission
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class GroupMapService

    Public Shared Function GroupMap_SelectByCategory(ByVal securityCategoryID As Integer) As DataSet

        Dim dataSet As DataSet = Nothing

        ' The key is read outside the Try, so a failure while reading this setting escapes without
        ' passing through the exception policy.
        Dim proprietaryKey As String = MxAppSettings.ProprietaryKey

        Try

            dataSet = GroupData.qryMMSGroupMap_SelectByCategory(securityCategoryID, proprietaryKey)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(dataSet) Then
            Return dataSet
        End If

        Return Nothing

    End Function

    Public Shared Function GetDetails(ByVal mapField As Integer, ByVal mapBit As Long) As GroupMap

        Dim businessObject As GroupMap = Nothing

        Try

            ' Only the first row is used; further rows are ignored, and an empty reader leaves the
            ' result Nothing. The Using block closes the reader even when the GroupMap constructor
            ' throws.
            Using dataReader As IDataReader = GroupData.qryMMSGroupMap_GetDetails_Reader(mapField, mapBit)
                If dataReader.Read = True Then
                    businessObject = New GroupMap(dataReader)
                End If
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return businessObject

    End Function

    Public Shared Function GetGroupMap(ByVal groupMapID As Long) As GroupMap

        Dim businessObject As GroupMap = Nothing

        Try

            ' Same first-row rule as GetDetails, keyed by the group map ID instead of the field
            ' and bit pair.
            Using dataReader As IDataReader = GroupData.qryMMSGroupMap_GetByGroupMapID_Reader(groupMapID)
                If dataReader.Read = True Then
                    businessObject = New GroupMap(dataReader)
                End If
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return businessObject

    End Function

    Public Shared Function ConvertGroupMapToTask(ByVal groupMap As GroupMap) As Task
        ' translate the groupmap values to a valid task.
        Dim taskIDNumber As Long = CLng((groupMap.MapField - 1) * 64) + groupMap.MapBit

        ' Each map field spans 64 task numbers, starting at zero for field 1. For example,
        ' MapField 2 and MapBit 5 give (2 - 1) * 64 + 5 = 69. Enum.Parse accepts a numeric string
        ' even when no Task member has that value, so an unmatched pair still yields a Task.
        Return [Enum].Parse(GetType(Task), taskIDNumber.ToString)

    End Function

    ''' <summary>
    ''' GetGroupMap returns Nothing when no row matches or when its error is swallowed. The other
    ''' overload reads MapField and MapBit directly, so the ID must refer to an existing row.
    ''' </summary>
    Public Shared Function ConvertGroupMapToTask(ByVal groupMapID As Long) As Task

        Dim groupMap As GroupMap = GetGroupMap(groupMapID)

        Return ConvertGroupMapToTask(groupMap)

    End Function

End Class

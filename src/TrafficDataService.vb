'*******************************************************************************
' TrafficDataService.vb
'******************************************************************************* 
'  Functions that read, insert and update TrafficData in the datasource
'*******************************************************************************
' Created On : 2013.03.20 - MX-I118 Data Transfer of Traffic Counts via Tlog
'*******************************************************************************
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Every query and write here goes through the data layer and sends exceptions to the "Service
''' Policy" policy, rethrowing only when that policy asks.
''' </summary>
Public Class TrafficDataService
    'MX-I118 02/25/2015
    'Desc: Adding CheckIfTrafficDataExists for the TrafficDataImportProvider
    Public Shared Function CheckIfTrafficDataExists(ByVal entityID As Long, ByVal businessDay As Date, ByVal readingMinutes As Integer) As Boolean
        ' Existence is decided by reading the matching rows themselves rather than by a count
        ' query.
        Dim rsData As TrafficDataImportList = GetTrafficDataByEntityIDBusinessDayReadingTime(entityID, businessDay, readingMinutes)
        ' A Nothing list, left by a failure the policy swallowed, counts as not existing, so the
        ' importer then attempts an insert.
        If rsData IsNot Nothing AndAlso rsData.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function GetTrafficDataByEntityIDBusinessDayReadingTime(ByVal entityID As Long, ByVal businessDay As Date, ByVal readingMinutes As Integer) As TrafficDataImportList

        Dim oTrafficDataImport As TrafficDataImportList = Nothing

        Try
            ' The reader is disposed when the block ends, so TrafficDataImportList must consume
            ' all rows in its constructor.
            Using dr As IDataReader = TrafficData.qryRENVATECTrafficData_GetByEntityIDBusinessDayReadingMinutes_Reader(entityID, businessDay, readingMinutes, Nothing)
                oTrafficDataImport = New TrafficDataImportList(dr)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return oTrafficDataImport

    End Function

    'MX-I118 03/20/2013
    'Desc: Adding SP to insert TrafficData from traffic management software
    Public Shared Function TrafficData_Insert(ByVal entityID As Long, ByVal businessDay As Date, ByVal readingMinutes As Integer, ByVal trafficCount As Integer) As Integer

        ' -1 is what callers receive if the policy swallows an exception; otherwise the data
        ' layer's return value is passed through.
        Dim retVal As Integer = -1

        Try
            retVal = TrafficData.qryRENVATECTrafficData_Insert(entityID, businessDay, readingMinutes, trafficCount, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return retVal

    End Function

    'MX-I118 03/20/2013
    'Desc: Adding SP to update TrafficData from traffic management software
    Public Shared Function TrafficData_Update(ByVal entityID As Long, ByVal businessDay As Date, ByVal readingMinutes As Integer, ByVal trafficCount As Integer) As Integer

        ' As with the insert, -1 remains the result when an exception is swallowed rather than
        ' rethrown.
        Dim retVal As Integer = -1

        Try
            retVal = TrafficData.qryRENVATECTrafficData_Update(entityID, businessDay, readingMinutes, trafficCount, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return retVal

    End Function

End Class

' Manages unit-of-measure records through UnitOfMeasureData, with caches in front of it.
' ServiceCache holds the full DataSet under an empty-string key and single units under their
' names, and ReferenceDataService keeps a separate UnitOfMeasure cache. Each write removes the
' cached DataSet before its data call and clears the reference cache after it, so the next
' LoadAllUnitOfMeasure reloads from the database. GetByUnitOfMeasureId depends on the cached
' DataSet and on the primary key that LoadAllUnitOfMeasure sets, while GetByUomName caches single
' units for one hour. Every data call runs under the "Service Policy" exception policy.
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class UnitOfMeasureService


    Public Shared Function InsertUnitOfMeasure(ByVal name As String, ByVal desc As String, Optional ByRef unitOfMeasureId As Short = -1) As Integer

        Dim result As Integer = -1

        Try
            ' The empty string is the key that LoadAllUnitOfMeasure stores under, so this drops
            ' the cached full list.
            ServiceCache.RemoveUnitsOfMeasure("")
            ' unitOfMeasureId is ByRef with a default of -1, so a caller passing a variable can
            ' read back whatever value the data call leaves in it.
            result = Brinofen.Data.UnitOfMeasureData.qryMMSUnitOfMeasure_Insert(name, desc, unitOfMeasureId)
            ' The reference cache is cleared only after the data call. If the call throws, this
            ' line is skipped and that cache keeps its entries.
            ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.UnitOfMeasure)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    Public Shared Function DeleteUnitOfMeasure(ByVal uomID As Short) As Integer
        Dim result As Integer = -1
        Try
            ' The list and reference-data caches are cleared. Name-keyed entries from GetByUomName last until
            ' their one-hour expiry.
            ServiceCache.RemoveUnitsOfMeasure("")
            result = Brinofen.Data.UnitOfMeasureData.qryMMSUnitOfMeasure_Delete(uomID, Nothing, 0, False)
            ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.UnitOfMeasure)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    Public Shared Function UpdateUnitOfMeasure(ByVal uomID As Short, ByVal name As String, ByVal desc As String) As Integer
        Dim result As Integer = -1

        Try
            ServiceCache.RemoveUnitsOfMeasure("")
            ' Only the entry under the new name is removed. An entry cached under the unit's
            ' previous name stays until its one-hour expiry.
            ServiceCache.RemoveUOM(name)
            result = Brinofen.Data.UnitOfMeasureData.qryMMSUnitOfMeasure_Update(uomID, name, desc, Nothing, 0, False)
            ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.UnitOfMeasure)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function


    ''' <summary>
    ''' Returns the cached DataSet if there is one. Otherwise it loads every unit, sets
    ''' UnitOfMeasureID as the primary key and caches the result with no absolute expiration and a
    ''' 90-minute span. It returns Nothing when loading fails or DataSetValid rejects the result.
    ''' </summary>
    Public Shared Function LoadAllUnitOfMeasure() As DataSet

        Dim unitsOfMeasure = ServiceCache.GetUnitsOfMeasure("")
        Try
            If unitsOfMeasure IsNot Nothing Then
                ' A DataSet stored by this method already carries the primary key set below.
                Return unitsOfMeasure
            End If

            unitsOfMeasure = Brinofen.Data.UnitOfMeasureData.qryMMSUnitOfMeasure_LoadAll("table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(unitsOfMeasure) Then
            ' The key is what lets GetByUnitOfMeasureId use Rows.Find on this table.
            unitsOfMeasure.Tables(0).PrimaryKey = New DataColumn() {unitsOfMeasure.Tables(0).Columns("UnitOfMeasureID")}
            ServiceCache.InsertUnitsOfMeasure(unitsOfMeasure, Nothing, System.Web.Caching.Cache.NoAbsoluteExpiration, TimeSpan.FromMinutes(90), "")
            Return unitsOfMeasure
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Reads from the database on every call. Unlike LoadAllUnitOfMeasure, it uses no cache.
    ''' </summary>
    Public Shared Function GetAllUnitOfMeasure() As Brinofen.BusinessObjects.UnitOfMeasureList
        Dim unitOfMeasureList As Brinofen.BusinessObjects.UnitOfMeasureList = Nothing

        Try
            Using dr As IDataReader = Brinofen.Data.UnitOfMeasureData.qryMMSUnitOfMeasure_LoadAll_Reader(Nothing)

                unitOfMeasureList = New Brinofen.BusinessObjects.UnitOfMeasureList(dr)

            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return unitOfMeasureList
    End Function

    ''' <summary>
    ''' This lookup by unit name is not cached, and it returns Nothing when DataSetValid rejects the
    ''' result. CheckUnitOfMeasureExists relies on it.
    ''' </summary>
    Public Shared Function LoadByUnit(ByVal unit As String) As DataSet
        Dim unitOfMeasure As DataSet = Nothing

        Try
            unitOfMeasure = Brinofen.Data.UnitOfMeasureData.qryMMSUnitOfMeasure_LoadByUnit(unit, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(unitOfMeasure) Then
            Return unitOfMeasure
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns the convertible units as a DataSet without caching. GetConvertibleUnits reads the
    ''' same data as a typed list.
    ''' </summary>
    Public Shared Function LoadConvertibleUnits(ByVal toUnitID As Integer) As DataSet
        Dim unitOfMeasure As DataSet = Nothing

        Try

            unitOfMeasure = Brinofen.Data.UnitOfMeasureData.qryMMSUnitOfMeasure_LoadConvertibleUnits(toUnitID, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(unitOfMeasure) Then
            Return unitOfMeasure
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' The reader is closed by the Using block after the list is built. The result is Nothing if
    ''' the policy swallowed an exception.
    ''' </summary>
    Public Shared Function GetConvertibleUnits(ByVal toUnitID As Integer) As Brinofen.BusinessObjects.UnitOfMeasureList
        Dim unitOfMeasureList As Brinofen.BusinessObjects.UnitOfMeasureList = Nothing

        Try
            Using dr As IDataReader = Brinofen.Data.UnitOfMeasureData.qryMMSUnitOfMeasure_LoadConvertibleUnits_Reader(toUnitID, Nothing)

                unitOfMeasureList = New Brinofen.BusinessObjects.UnitOfMeasureList(dr)

            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return unitOfMeasureList
    End Function

    ''' <summary>
    ''' Finds the id in the DataSet from LoadAllUnitOfMeasure rather than querying by id. It returns
    ''' Nothing when no DataSet is available or no row has this id.
    ''' </summary>
    Public Shared Function GetByUnitOfMeasureId(ByVal unitOfMeasureID As Short) As Brinofen.BusinessObjects.UnitOfMeasure

        Dim unitsOfMeasureDataSet As DataSet = Brinofen.Services.UnitOfMeasureService.LoadAllUnitOfMeasure()
        Dim unitOfMeasure As Brinofen.BusinessObjects.UnitOfMeasure = Nothing

        Try
            If unitsOfMeasureDataSet IsNot Nothing Then
                ' With rows for ids 1, 2 and 5, an id of 5 yields that row and an id of 3 yields
                ' Nothing.
                Dim nrow As DataRow = unitsOfMeasureDataSet.Tables(0).Rows.Find(unitOfMeasureID)
                If nrow IsNot Nothing Then
                    unitOfMeasure = New Brinofen.BusinessObjects.UnitOfMeasure(nrow)
                End If
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return unitOfMeasure

    End Function

    ''' <summary>
    ''' Checks the name-keyed cache first. On a miss, it reads the first matching row and caches it.
    ''' A name with no match is not cached, so every lookup of that name queries the database again.
    ''' </summary>
    Public Shared Function GetByUomName(ByVal unit As String, Optional ByVal transaction As SqlTransaction = Nothing) As Brinofen.BusinessObjects.UnitOfMeasure
        Dim unitOfMeasure As Brinofen.BusinessObjects.UnitOfMeasure = Nothing
        unitOfMeasure = ServiceCache.GetUOM(unit)

        If unitOfMeasure Is Nothing Then
            Try
                Using dr As IDataReader = Brinofen.Data.UnitOfMeasureData.qryMMSUnitOfMeasure_LoadByUnit_Reader(unit, transaction)
                    If dr.Read Then
                        unitOfMeasure = New Brinofen.BusinessObjects.UnitOfMeasure(dr)
                        ' The entry expires one hour from now with a zero sliding span. The unit
                        ' string passed last matches the name that GetUOM and RemoveUOM are called
                        ' with.
                        ServiceCache.AddUOM(unitOfMeasure, Nothing, DateTime.Now.AddHours(1), New TimeSpan, System.Web.Caching.CacheItemPriority.Normal, Nothing, unit)
                    End If
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If

            End Try
        End If
        Return unitOfMeasure
    End Function

    Public Shared Function CheckUnitOfMeasureExists(ByVal uom As String) As Boolean
        Dim result As Boolean

        ' A null or empty name counts as existing. For example, "" returns True without any query.
        If String.IsNullOrEmpty(uom) Then
            result = True
        Else
            Dim ds As DataSet = LoadByUnit(uom)
            ' Both a Nothing DataSet and an empty first table mean the unit is not found, so the
            ' result is False.
            If ds Is Nothing OrElse ds.Tables(0).Rows.Count = 0 Then
                result = False
            Else
                result = True
            End If
        End If

        Return result
    End Function

End Class

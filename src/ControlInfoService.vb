Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data
Imports System.Runtime.InteropServices
Imports System.Web.Caching
Imports MMS.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling


#Region "ControlInfoService"

''' <summary>
''' Reads and edits control info records and their system codes. GetByID and GetUndefined keep
''' looked-up records in dictionaries stored in ServiceCache with a 180-minute absolute expiry.
''' Update and Delete remove the changed ID from the by-ID dictionary.
''' </summary>
Public Class ControlInfoService

    Public Shared Function ListControlInfoManual() As ControlInfoManualList
        Dim lst As ControlInfoManualList = Nothing
        Try
            Using reader As IDataReader = qryMMSControlInfo_Manage_ListControlInfo_Reader(Nothing)
                lst = New ControlInfoManualList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return lst
    End Function


    ''' <summary>
    ''' Gets the undefined ControlInfo dataObject for the supplied systemCode
    ''' </summary>
    Public Shared Function GetUndefined(ByVal controlInfo As String, ByVal controlInfoSystemCode As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As ControlInfo
        Dim ctrlInfo As ControlInfo = Nothing
        Try
            ' The dictionary is shared across callers through ServiceCache; a ThreadSafeDictionary
            ' is used so concurrent requests can read and add entries.
            Dim allUndefinedControlInfos As IDictionary(Of String, ControlInfo) = ServiceCache.GetControlInfoUndefined("")

            ' The two inputs are joined with a hyphen, so "X" and "Y" give the key "X-Y".
            Dim key As String = String.Format("{0}-{1}", controlInfo, controlInfoSystemCode)
            ' The dictionary is missing on the first call and again after the 180-minute absolute
            ' expiry (there is no sliding renewal), so a fresh empty one is cached.
            If (allUndefinedControlInfos Is Nothing) Then
                allUndefinedControlInfos = New ThreadSafeDictionary(Of String, ControlInfo)()
                ServiceCache.InsertControlInfoUndefined(allUndefinedControlInfos, Nothing, DateTime.UtcNow.AddMinutes(180), System.Web.Caching.Cache.NoSlidingExpiration, "")
            End If

            ' On a miss the query runs with the given transaction. On a hit, the transaction is
            ' not used at all.
            If (allUndefinedControlInfos.TryGetValue(key, ctrlInfo) = False) Then
                Using reader As IDataReader = qryMMSControlInfo_GetUndefined_Reader(controlInfo, controlInfoSystemCode, transaction)
                    If reader.Read Then
                        ctrlInfo = New ControlInfo(reader, True)
                    End If
                End Using

                ' The indexer adds or overwrites the entry. When the query finds no row, Nothing
                ' is stored, so later calls return Nothing without querying until the cache entry
                ' expires.
                allUndefinedControlInfos(key) = ctrlInfo
            End If


        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ctrlInfo
    End Function

    ''' <summary>
    ''' Gets the undefined ControlInfoID  for the supplied systemCode
    ''' </summary>
    Public Shared Function GetUndefinedId(ByVal controlInfo As String, ByVal controlInfoSystemCode As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Long
        Dim ctrlInfo As ControlInfo = GetUndefined(controlInfo, controlInfoSystemCode, transaction)
        If ctrlInfo Is Nothing Then
            ' Returning Nothing from a Long function yields 0, so callers receive 0 when no
            ' undefined record exists.
            Return Nothing
        Else
            Return ctrlInfo.ControlInfoID
        End If
    End Function

    ''' <summary>
    ''' Uses the same cache-then-query scheme as GetUndefined, keyed by the Long ID. A missing row
    ''' is also cached as Nothing.
    ''' </summary>
    Public Shared Function GetByID(ByVal controlInfoID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As ControlInfo
        Dim ctrlInfo As ControlInfo = Nothing
        Try
            Dim allInfos As IDictionary(Of Long, ControlInfo) = ServiceCache.GetControlInfoData("")
            If (allInfos Is Nothing) Then
                allInfos = New ThreadSafeDictionary(Of Long, ControlInfo)()
                ServiceCache.InsertControlInfoData(allInfos, Nothing, DateTime.UtcNow.AddMinutes(180), System.Web.Caching.Cache.NoSlidingExpiration, "")
            End If

            If (allInfos.TryGetValue(controlInfoID, ctrlInfo) = False) Then
                Using reader As IDataReader = qryMMSControlInfo_GetByID_Reader(controlInfoID, transaction)
                    If reader.Read Then
                        ctrlInfo = New ControlInfo(reader, True)
                    End If
                End Using

                ' Update and Delete later remove this entry so the next call reads fresh data.
                allInfos(controlInfoID) = ctrlInfo
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ctrlInfo
    End Function
    Public Shared Function ListAllControlInfo() As ControlInfoList
        Dim lst As ControlInfoList = Nothing
        Try
            Using reader As IDataReader = qryMMSControlInfo_ListAll_Reader(Nothing)
                lst = New ControlInfoList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return lst
    End Function

    Public Shared Function ListAllControlInfoSystemCodes() As ControlInfoSystemCodeList
        Dim lst As ControlInfoSystemCodeList = Nothing
        Try
            Using reader As IDataReader = qryMMSControlInfoSystemCode_ListAll_Reader(Nothing)
                lst = New ControlInfoSystemCodeList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return lst
    End Function

    Public Shared Function ListAllControlInfoForMultiSelectorTree(ByVal params() As Object) As System.Data.DataSet
        Dim aRet As DataSet = Nothing
        Try
            ' The results come back as a DataSet through the "table0" query overload rather than
            ' as typed lists.
            aRet = qryMMSControlInfo_ListAllForMultiSelectorTree("table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' The DataSet is returned only when ServicesUtility.DataSetValid accepts it; otherwise
        ' Nothing. The result is set by assigning to the function name.
        If ServicesUtility.DataSetValid(aRet) Then
            ListAllControlInfoForMultiSelectorTree = aRet
        Else
            ListAllControlInfoForMultiSelectorTree = Nothing
        End If
    End Function

    Public Shared Function GetAllControlInfoSystemCodes() As DataSet

        Dim aRet As DataSet = Nothing
        Try
            aRet = qryMMSControlInfoSystemCode_ListAll("table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Uses the same validity filter as ListAllControlInfoForMultiSelectorTree, so callers get
        ' Nothing instead of a rejected DataSet.
        If ServicesUtility.DataSetValid(aRet) Then
            GetAllControlInfoSystemCodes = aRet
        Else
            GetAllControlInfoSystemCodes = Nothing
        End If

    End Function

    Public Shared Function ListAll() As DataSet
        Dim aRet As DataSet = Nothing
        Try
            aRet = qryMMSControlInfo_ListAll("table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Unlike the two DataSet methods above, this one returns the DataSet without checking
        ' DataSetValid.
        ListAll = aRet

    End Function

    Public Shared Function Update(ByVal controlInfoID As Long, ByVal sortOrder As Integer, inCashUp As Integer) As Integer
        Dim aRet As Integer = 0
        Try
            aRet = qryMMSControlInfo_Update(controlInfoID, sortOrder, inCashUp, Nothing, 0, False)
            ' Only the by-ID dictionary is touched. Entries in GetUndefined's dictionary stay
            ' until that cache entry expires.
            Dim allInfos As IDictionary(Of Long, ControlInfo) = ServiceCache.GetControlInfoData("")
            If (allInfos IsNot Nothing) Then
                allInfos.Remove(controlInfoID)
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return aRet
    End Function

    ''' <summary>
    ''' No cache entry is changed here, so values already cached by GetUndefined, including a cached
    ''' Nothing, remain until they expire.
    ''' </summary>
    Public Shared Function Insert(ByVal controlInfo As String, ByVal controlInfoSystemCode As String) As Integer
        Dim aRet As Integer = 0
        Try
            aRet = qryMMSControlInfo_Insert(controlInfo, controlInfoSystemCode, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return aRet
    End Function

    Public Shared Function Delete(ByVal controlInfoID As Integer) As Integer
        Dim aRet As Integer = 0
        Try
            aRet = qryMMSControlInfo_Delete(controlInfoID, Nothing, 0, False)
            ' controlInfoID is an Integer here, and it widens to Long for Remove, so it still
            ' matches the Long keys that GetByID stored.
            Dim allInfos As IDictionary(Of Long, ControlInfo) = ServiceCache.GetControlInfoData("")
            If (allInfos IsNot Nothing) Then
                allInfos.Remove(controlInfoID)
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return aRet
    End Function

End Class

#End Region

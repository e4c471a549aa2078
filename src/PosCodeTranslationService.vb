' Resolves POS code translations for a poll. It either builds PosCodeTranslation objects from data
' readers or reads a single column from the first dataset row. The reader-based methods build
' their objects while the reader is open, and the Using block disposes the reader. Exceptions go
' to the "Service Policy" exception policy and are rethrown only on its request. Otherwise each
' method returns its default: Nothing, an empty string, -1 or False.
Imports MMS.Utilities
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class PosCodeTranslationService


    ''' <summary>
    ''' Returns a strongly typed List(Of PosCodeTranslation)
    ''' </summary>
    ''' <param name="pollPosID">Brinofen specific PollPosID</param>
    ''' <remarks>Hides the detail of datarows and column names from the UI, which typically only needs an enumerable list of translations.</remarks>
    Public Shared Function GetMediaTranslations(pollPosID As Long, posCodeID As Long) As PosCodeTranslationList
        Dim result As PosCodeTranslationList = Nothing
        Try
            ' The list is built from the reader inside the Using block, before the reader is
            ' disposed. If the query or the list constructor throws and the policy absorbs the
            ' exception, result stays Nothing.
            Using dr As IDataReader = Data.PosCodeTranslationData.qryMMSPosCodeTranslation_GetMediaTranslations_Reader(pollPosID, posCodeID, Nothing)
                result = New PosCodeTranslationList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function GetItemTranslation(ByVal pollPosID As Long, ByVal posCodeID As Long) As PosCodeTranslation
        Dim result As PosCodeTranslation = Nothing
        Try
            Using dr As IDataReader = Data.PosCodeTranslationData.qryMMSPosCodeTranslation_GetItemTranslations_Reader(pollPosID, posCodeID, Nothing)
                ' Only the first record is turned into a translation and any further records are
                ' ignored. When there is no record, the method returns Nothing.
                If dr.Read Then
                    result = New PosCodeTranslation(dr, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function GetItemTranslationByPosRecordType(ByVal pollPosID As Long, ByVal posCodeID As Long, posRecordType As String) As PosCodeTranslation
        Dim result As PosCodeTranslation = Nothing
        Try
            ' Follows the same first-record rule as GetItemTranslation, with posRecordType
            ' narrowing the query.
            Using dr As IDataReader = Data.PosCodeTranslationData.qryMMSPosCodeTranslation_GetItemTranslationByPosRecordType_Reader(pollPosID, posCodeID, posRecordType, Nothing)
                If dr.Read Then
                    result = New PosCodeTranslation(dr, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function GetSystemCodeServiceType(ByVal posPollID As Long, ByVal posCodeID As Long, ByRef systemCode As String, ByRef serviceTypeId As Integer) As Boolean
        Dim result As Boolean

        Dim ds As DataSet = Nothing

        Try
            ds = Data.PosCodeTranslationData.qryMMSPosCodeTranslation_GetSystemCodeServiceType(posPollID, posCodeID, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' systemCode and serviceTypeId are assigned only when a row exists. On a False result the
        ' caller's variables keep whatever they held before.
        Dim row As DataRow = ServicesUtility.GetFirstRow(ds)

        If row Is Nothing Then
            result = False
        Else
            ' Null or unconvertible columns fall back to an empty string and 0, and the method
            ' still returns True in that case.
            systemCode = MxDataUtility.StringValue(row.Item("SystemCode"), String.Empty)
            serviceTypeId = MxDataUtility.IntegerValue(row.Item("ServiceTypeId"), 0)
            result = True
        End If

        Return result
    End Function

    Public Shared Function GetSystemCode(ByVal PosPollID As Long, ByVal PosCodeID As Long) As String
        Dim ds As DataSet = Nothing
        Dim result As String = String.Empty

        Try
            ds = Data.PosCodeTranslationData.qryMMSPosCodeTranslation_GetSytemCode(PosPollID, PosCodeID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' With no rows, or after an absorbed exception, the result stays String.Empty. That means
        ' an empty string cannot be told apart from a code that is not found.
        If ServicesUtility.DataSetHasRows(ds) Then
            result = MxDataUtility.StringValue(ds.Tables(0).Rows(0)("SystemCode"))

        End If

        Return result
    End Function

    ''' <summary>
    ''' Return the PosCodeID for a given poll and SystemCode
    ''' </summary>
    ''' <param name="posPollID">mx specific PosPollID</param>
    ''' <returns>PosCodeID or -1 if not found</returns>
    Public Shared Function GetPosCodeID(ByVal posPollID As Long, ByVal systemCode As String) As Long
        Dim ds As DataSet = Nothing
        Dim result As Long = -1

        Try
            ds = Data.PosCodeTranslationData.qryMMSPosCodeTranslation_GetPosCodeID(posPollID, systemCode, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(ds) Then
            ' The value is read from the "POSCodeID" column of the first row only, and the result
            ' stays -1 when no rows come back.
            result = MxDataUtility.LongValue(ds.Tables(0).Rows(0)("POSCodeID"))

        End If

        Return result
    End Function

End Class

' Shared wrappers around ComboRecognitionData queries for combo recognition rows. Each method
' passes its arguments to one data call and returns the result as a DataSet, a
' ComboRecognitionList or an integer. Every Catch hands the exception to the Enterprise Library
' "Service Policy". When HandleException returns True the exception is rethrown; otherwise it is
' swallowed and the method returns its starting value, Nothing or -1. No state is shared, so the
' methods can be called in any order.
Option Explicit On

Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ComboRecognitionService

    Public Shared Function GetComboTree(ByVal salesItemID As Long, ByVal posConfigId As Integer) As DataSet

        Dim returnDataSet As DataSet = Nothing

        Try
            returnDataSet = ComboRecognitionData.qryRENVATECComboRecognition_ComboTree(salesItemID, posConfigId, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception

            ' Throw with no operand rethrows ex and keeps its stack trace; if the policy returns
            ' False, returnDataSet stays Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try

        ' Callers get Nothing both when ServicesUtility.DataSetValid rejects the result and when
        ' the query failed.
        If ServicesUtility.DataSetValid(returnDataSet) Then

            Return returnDataSet

        Else

            Return Nothing

        End If

    End Function

    Public Shared Function GetMatchedComboItems(ByVal comboReplaceItemID As Long, ByVal salesItemList As String) As ComboRecognitionList

        Dim combos As ComboRecognitionList = Nothing

        Try
            ' The Using block disposes the reader when it is left, even if the constructor throws,
            ' so the list must read every row inside its constructor.
            Using dataReader As IDataReader = ComboRecognitionData.qryRENVATECComboRecognition_MatchedComboItems_Reader(comboReplaceItemID, salesItemList, Nothing)
                combos = New ComboRecognitionList(dataReader)
            End Using

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try

        Return combos

    End Function

    Public Shared Function InsertComboRecognition(ByVal comboRecognition As ComboRecognition) As Integer
        ' -1 is what callers see when the insert throws and the policy swallows the exception.
        Dim newComboRecognitionID As Integer = -1
        Try
            With comboRecognition
                newComboRecognitionID = ComboRecognitionData.qryRENVATECComboRecognition_Insert(.ComboPartPLU, .ComboMappingID, .ComboPartDescription, .Quantity, Nothing, 0, False)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return newComboRecognitionID
    End Function

    Public Shared Function DeleteComboRecongitionById(ByVal comboRecognition As ComboRecognition) As Integer
        Dim deletedStatus As Integer = -1
        Try
            ' Only ComboRecognitionID is read from the object; a Nothing argument raises inside
            ' the Try, goes through the policy and gives -1.
            deletedStatus = ComboRecognitionData.qryRENVATECComboRecognition_Delete(comboRecognition.ComboRecognitionID, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return deletedStatus
    End Function

    Public Shared Function ListByComboMappingID(ByVal comboMappingID As Long) As ComboRecognitionList
        Dim combos As ComboRecognitionList = Nothing
        Try
            Using dataReader As IDataReader = ComboRecognitionData.qryRENVATECComboRecognition_ListByComboMappingID_Reader(comboMappingID, Nothing)
                combos = New ComboRecognitionList(dataReader)
            End Using
        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try

        Return combos
    End Function
End Class

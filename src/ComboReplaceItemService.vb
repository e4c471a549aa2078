' Shared wrappers for combo replace items, each carrying a PLU to replace and a polled data
' translation ID. They cover inserts, deletes by item or by translation, lookups by a sales item
' list or by sales item and POS config, and copying existing items to another translation. Each
' method makes one ComboRecognitionData call. Errors follow the same rule as
' ComboRecognitionService: when the "Service Policy" swallows an exception, the method returns -1
' or Nothing.
Option Explicit On

Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ComboReplaceItemService

    Public Shared Function InsertComboReplaceItem(ByVal comboReplaceItem As ComboReplaceItem) As Integer
        Dim newComboReplaceItemID As Integer = -1

        Try
            With comboReplaceItem
                ' PLUToReplace, Description and PolledDataTranslationID are the only properties
                ' sent. A Nothing argument fails at the first property read inside the Try and
                ' yields -1 if swallowed.
                newComboReplaceItemID = ComboRecognitionData.qryRENVATECComboReplaceItem_Insert(.PLUToReplace, .Description, .PolledDataTranslationID, Nothing, 0, False)
            End With

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try

        Return newComboReplaceItemID
    End Function

    Public Shared Function DeleteComboReplaceItem(ByVal comboReplaceItemID As Long) As Integer
        Dim deleteStatus As Integer = -1

        Try
            ' The data call's own return value passes through unchanged. -1 here is set only when
            ' the call throws and the exception is swallowed.
            deleteStatus = ComboRecognitionData.qryRENVATECComboReplaceItem_Delete(comboReplaceItemID, Nothing, 0, False)

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try

        Return deleteStatus
    End Function

    Public Shared Function DeleteByPolledDatatranslation(ByVal polledDataTranslationID As Long) As Integer
        Dim deleteStatus As Integer = -1

        Try
            ' Deletes by translation ID rather than item ID, matching the PolledDataTranslationID
            ' value that InsertComboReplaceItem stores.
            deleteStatus = ComboRecognitionData.qryRENVATECComboReplaceItem_DeleteByPolledDataTranslation(polledDataTranslationID, Nothing, 0, False)

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try


        Return deleteStatus
    End Function
    Public Shared Function GetCombo(ByVal salesItemList As String, ByVal posConfigID As Long) As ComboReplaceItemList
        Dim combos As ComboReplaceItemList = Nothing
        Try
            ' salesItemList is passed through as one string without any checks here. The reader is
            ' disposed at End Using, so ComboReplaceItemList has to read it fully in its
            ' constructor.
            Using dataReader As IDataReader = ComboRecognitionData.qryRENVATECComboRecognition_GetCombo_Reader(salesItemList, posConfigID, Nothing)
                combos = New ComboReplaceItemList(dataReader)
            End Using
        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try

        Return combos
    End Function
    Public Shared Function ListBySalesItemPosConfig(ByVal salesItemID As Long, ByVal posConfigID As Integer) As ComboReplaceItemList
        Dim combos As ComboReplaceItemList = Nothing
        Try
            ' Same reader pattern as GetCombo, filtered by salesItemID and posConfigID instead of
            ' a list.
            Using dataReader As IDataReader = ComboRecognitionData.qryRENVATECComboReplaceItem_ListBySalesItemPosConfig_Reader(salesItemID, posConfigID, Nothing)
                combos = New ComboReplaceItemList(dataReader)
            End Using
        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try

        Return combos
    End Function

    Public Shared Function CopyFromExisting(ByVal salesItemID As Long, ByVal posConfigID As Integer, ByVal copyToPolledDataTranslationID As Long) As Integer

        Dim status As Integer = -1
        Try
            ' The target is given by copyToPolledDataTranslationID alongside salesItemID and
            ' posConfigID. status keeps -1 if the copy throws and the policy swallows it.
            status = ComboRecognitionData.qryRENVATECComboReplaceItem_CopyFromExisting(salesItemID, posConfigID, copyToPolledDataTranslationID, Nothing, 0, False)

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try

        Return status
    End Function
End Class

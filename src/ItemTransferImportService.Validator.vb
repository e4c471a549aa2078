' Checks an ItemTransferImport for a positive entity, transfer entity and item ID, adding an error
' event naming the record number for each one missing.
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports System.Data.SqlClient


Public Class ItemTransferImportValidator
  Inherits ValidatorBase

  Public Sub New()
    MyBase.New()
  End Sub
  Public Overrides Function Validate(target As IValidatable) As Boolean
    Dim isValid As Boolean = True
    ' Every check runs, so a record missing several IDs gets one error per ID instead of stopping
    ' at the first.
    With CType(target, ItemTransferImport)

      If .EntityID <= 0 Then
        isValid = False
        .ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: The Transfer does not have a EntityID", .RecordNumber)))
      End If

      If .TransferEntityID <= 0 Then
        isValid = False
        .ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: The Transfer does not have Transfer EntityID (Store: {1})", .RecordNumber, .TransferStore)))
      End If

      If .ItemID <= 0 Then
        isValid = False
        .ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: The Transfer does not have a ItemID (Item Code: {1})", .RecordNumber, .ItemCode)))
      End If
    End With
    ' The result is False if any check failed.
    Return isValid
  End Function
End Class

Imports Brinofen.Common

Public Class InventoryAdjustmentImportValidator
       Inherits BusinessObjects.ValidatorBase


#Region " Private Members "

       Private _dropdownlistService As Interfaces.IDropDownListService
#End Region

#Region " Properties "

       Private ReadOnly Property DropDownListService() As Interfaces.IDropDownListService
           Get
               ' Resolved on first use and then reused for the life of this validator.
               If _dropdownlistService Is Nothing Then _dropdownlistService = IoC.Resolve(Of Interfaces.IDropDownListService)()
               Return _dropdownlistService
           End Get
       End Property
#End Region

#Region "Validate"
       ''' <summary>
       ''' Validates an InventoryAdjustmentImport object to make sure that the Reason is valid for the
       ''' selected adjustment type.
       ''' </summary>
       ''' <returns>TRUE if VALID, FALSE if INVALID.</returns>
       ''' <remarks>If the object is invalid, validation information is added to the ValidationInformation collection
       ''' on the object.</remarks>
       ''' <param name="target">THe InventoryAdjustmentImport object to be validated.</param>
       Public Overrides Function Validate(ByVal target As BusinessObjects.IValidatable) As Boolean
           Dim returnValue As Boolean = True

           Dim inventoryadjustmentimport As BusinessObjects.InventoryAdjustmentImport = DirectCast(target, BusinessObjects.InventoryAdjustmentImport)
           Dim AdjustmentReasons As New List(Of String)

           If returnValue Then
               ' A missing ReasonTypeId is looked up as list ID 0.
               Dim inventoryadjustmentreasonlist As System.Data.DataSet = DropDownListService.ListByListID(inventoryadjustmentimport.ReasonTypeId.GetValueOrDefault())
               For Each inventoryadjustmentreasonrow As System.Data.DataRow In inventoryadjustmentreasonlist.Tables(0).Rows
                   ' List items are trimmed so padded entries still match the trimmed Reason.
                   AdjustmentReasons.Add(CType(inventoryadjustmentreasonrow.Item("ListItem"), String).Trim)
               Next

               ' An empty reason list skips the check, so the record passes. Otherwise both sides
               ' are trimmed and compared ignoring case under the current culture, so " damaged"
               ' matches "Damaged".
               If (AdjustmentReasons IsNot Nothing AndAlso AdjustmentReasons.Any AndAlso AdjustmentReasons.Any(Function(x) x.Equals(inventoryadjustmentimport.Reason.Trim(), StringComparison.CurrentCultureIgnoreCase)) = False) Then
                   returnValue = False
                   ' The error is attached to the record itself, and the message shows the Reason
                   ' untrimmed.
                   inventoryadjustmentimport.ValidationErrors.Add(New BusinessObjects.MxEvent(BusinessObjects.MxEvent.EventType.Error, String.Format("Import Record #{0}: '{1}' is not a valid reason for a(n) '{2}' adjustment", inventoryadjustmentimport.RecordNumber, inventoryadjustmentimport.Reason, inventoryadjustmentimport.AdjustmentType)))
               End If
           End If

           Return returnValue
       End Function

#End Region


End Class

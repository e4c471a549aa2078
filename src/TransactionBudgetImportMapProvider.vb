' Describes how a transaction budget import row is read and turns each row into a
' TransactionBudgetImport. The Initialise overrides fill the column-position, field-name and XML
' mappings. CreateRecord builds a record from a parsed dictionary and then calls
' PopulateRecordInternals, which attaches the entity found by the record's store number.
Imports Brinofen.BusinessObjects
Imports System.Collections
Imports System.Xml
Imports System.Text

Public Class TransactionBudgetImportMapProvider
  Inherits ImportMapBaseProvider

  Overrides Function CreateRecord(ByVal dictionary As IDictionary) As Brinofen.BusinessObjects.IImportable
    Dim transactionBudgetImport As New Brinofen.BusinessObjects.TransactionBudgetImport(dictionary)
    Me.PopulateRecordInternals(transactionBudgetImport)
    Return transactionBudgetImport
  End Function

  ''' <summary>
  ''' Clear comes first because Dictionary.Add throws on a duplicate key. Column 0 is the store
  ''' number, 1 the date and 2 the value; the other action-item fields have no position.
  ''' </summary>
  Overrides Sub InitialisePositionMapping(ByVal mapping As Generic.Dictionary(Of String, Integer))
    mapping.Clear()
    mapping.Add("StoreNumber", 0)
    mapping.Add("BudgetDate", 1)
    mapping.Add("BudgetValue", 2)
    Return
  End Sub

  Overrides Sub InitialiseActionItemMapping(ByVal mapping As Generic.Dictionary(Of String, String))
    mapping.Clear()
    mapping.Add("StoreNumber", "StoreNumber")
    mapping.Add("BudgetDate", "BudgetDate")
    mapping.Add("BudgetValue", "BudgetValue")
    mapping.Add("Forecast", "Forecast")
    mapping.Add("TransactionCount", "TransactionCount")
    mapping.Add("ForecastTransactionCount", "ForecastTransactionCount")
    Return
  End Sub

  Overrides Sub InitialiseXmlMapping(ByRef mapping As Xml.XmlDocument)
    Dim sb As New StringBuilder()
    With sb

      .Append("<TransactionBudget MapsTo=""TransactionBudget"" NodeType=""Element"" ElementType=""Complex"" DataType=""TransactionBudget"" >")
      .Append("  <StoreNumber MapsTo=""StoreNumber"" NodeType=""Element"" DataType=""String"" />")
      .Append("  <BudgetDate MapsTo=""BudgetDate"" NodeType=""Element"" DataType=""DateTime"" />")
      .Append("  <Budget MapsTo=""Budget"" NodeType=""Element"" DataType=""Decimal"" />")
      .Append("  <Forecast MapsTo=""Forecast"" NodeType=""Element"" DataType=""Decimal"" />")
      .Append("  <TransactionCount MapsTo=""TransactionCount"" NodeType=""Element"" DataType=""Decimal"" />")
      .Append("  <ForecastTransactionCount MapsTo=""ForecastTransactionCount"" NodeType=""Element"" DataType=""Decimal"" />")
      .Append("</TransactionBudget>")

    End With
    mapping.LoadXml(sb.ToString())
  End Sub

  ''' <summary>
  ''' Built from TransactionBudgetImport.Empty and, unlike CreateRecord, skips the entity lookup.
  ''' </summary>
  Overrides Function CreateEmptyRecord() As Brinofen.BusinessObjects.IImportable
    Return New TransactionBudgetImport(TransactionBudgetImport.Empty)
  End Function

  Overrides Sub PopulateRecordInternals(ByVal importRecord As BusinessObjects.IImportable)

    Dim importItem As TransactionBudgetImport = DirectCast(importRecord, TransactionBudgetImport)

    ' EntityService resolves the store number to an entity ID.
    Dim entityId As Int64 = EntityService.GetEntityIDByStoreNumber(importItem.StoreNumber)

    ' Comparing an Int64 with Nothing compares it with 0, so the entity is fetched only for a
    ' non-zero ID; otherwise Entity is left unset.
    If Not entityId = Nothing Then
      Dim entity = EntityService.GetEntityByEntityID(entityId, True)
      importItem.Entity = entity
    End If

    ' Clearing the local variable does not affect the record passed in, which keeps the Entity set
    ' above.
    importItem = Nothing

  End Sub

End Class

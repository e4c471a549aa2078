' Describes how a fully costed labour import row maps onto a FullyCostedLabourImport record: by
' column position (store number, trading day, employee number, job, actual cost at indexes 0 to 4)
' or by an XML element map that also declares each field's data type. CreateRecord builds the
' record from a field dictionary and then runs PopulateRecordInternals. That step turns the store
' number, employee number and job name into database IDs before the record reaches the import
' provider.
Imports System.Text
Imports System.Xml
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Labour
Imports RENVATEC.Utilities

Public Class FullyCostedLabourImportMapProvider
    Inherits ImportMapBaseProvider

    Public Overrides Function CreateRecord(dictionary As IDictionary) As IImportable
        Dim record As FullyCostedLabourImport

        record = New FullyCostedLabourImport(dictionary)

        PopulateRecordInternals(record)

        Return record
    End Function

    Public Overrides Sub InitialisePositionMapping(mapping As Dictionary(Of String, Integer))
        ' Cleared first because Dictionary.Add throws on a key that already exists, so
        ' re-initialising a reused map would otherwise fail.
        mapping.Clear()

        mapping.Add("StoreNumber", 0)
        mapping.Add("TradingDay", 1)
        mapping.Add("EmployeeNumber", 2)
        mapping.Add("Job", 3)
        mapping.Add("ActualCost", 4)
    End Sub

    ''' <summary>
    ''' The caller must pass an existing XmlDocument, because LoadXml replaces its whole content
    ''' with this map.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As XmlDocument)
        Dim xml As String
        Dim sb As StringBuilder

        sb = New StringBuilder

        With sb
            'Start FullyCostedLabour
            .Append("<FullyCostedLabour MapsTo=""FullyCostedLabour"" NodeType=""Element"" ElementType=""Complex"" DataType=""FullyCostedLabour"" >")
            .Append("  <StoreNumber MapsTo=""StoreNumber"" NodeType=""Element"" DataType=""String"" />")
            .Append("  <TradingDay MapsTo=""TradingDay"" NodeType=""Element"" DataType=""DateTime"" />")
            .Append("  <EmployeeNumber MapsTo=""EmployeeNumber"" NodeType=""Element"" DataType=""Integer"" />")
            .Append("  <Job MapsTo=""Job"" NodeType=""Element"" DataType=""String"" />")
            .Append("  <ActualCost MapsTo=""ActualCost"" NodeType=""Element"" DataType=""Decimal"" />")
            'End FullyCostedLabour
            .Append("</FullyCostedLabour>")

        End With

        xml = sb.ToString

        mapping.LoadXml(xml)
    End Sub

    Public Overloads Overrides Function CreateEmptyRecord() As IImportable
        ' Unlike CreateRecord, this does not call PopulateRecordInternals, so EntityID, EmployeeID
        ' and JobID are left unresolved.
        Return New FullyCostedLabourImport(FullyCostedLabourImport.Empty)
    End Function


    Public Overrides Sub PopulateRecordInternals(importRecord As IImportable)
        Dim record As FullyCostedLabourImport

        record = DirectCast(importRecord, FullyCostedLabourImport)

        With record
            ' EntityID has to be resolved first because the employee lookup on the next line is
            ' scoped by it.
            .EntityID = EntityService.GetEntityIDByStoreNumber(.StoreNumber)

            .EmployeeID = EmployeeService.GetEmployeeIdByEmployeeNumber(.EmployeeNumber, .EntityID)
            .JobID = JobService.GetIDByName(.Job)

        End With
    End Sub

End Class

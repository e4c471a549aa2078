Imports System.Xml
Imports Brinofen.BusinessObjects

''' <summary>
''' Turns source values into IImportable records. CreateRecord sets only the supplied
''' properties, and PopulateRecordInternals fills the rest from the mapping. Call
''' InitialiseImportProcess before each new line so column state from the previous line is
''' reset. The Initialise*Mapping methods fill the dictionary passed in rather than returning a
''' new one.
''' </summary>
Public Interface IImportMapProvider
    ''' <summary>
    ''' Creates and fully populates one IImportable object from a dictionary of values
    ''' </summary>
    ''' <param name="dictionary">A dictionary of values containing fully descriptive key pair values for mapping</param>
    ''' <returns>An IImportable object with only those property values provided in the 
    ''' supplied dictionary populated</returns>
    Function CreateRecord(dictionary As IDictionary) As IImportable

    ''' <summary>
    ''' Creates and empty IImportDocumentDetail record, unlike CreateRecord does not populate anything
    ''' </summary>
    Function CreateEmptyRecord() As IImportable

    ''' <summary>
    ''' Uses data supplied in the XML based on the sourceFileDetailID to populate any mapping or
    ''' special properties stored in the mapping (not provided by the file)
    ''' </summary>
    ''' <param name="importRecord">IImport object of type Transaction CashTotal or a derivitive of it
    ''' which needs to be populated with correct values.</param>
    ''' <remarks>This function is overridden only for special import behaviours.</remarks>
    Sub PopulateRecordInternals(importRecord As IImportable)

    ''' <summary>
    ''' Invoked when the import systems begins processing a new line
    ''' This functioned is used to reset stateful class properties (usually for column mapping)
    ''' </summary>
    Sub InitialiseImportProcess()

    ''' <summary>
    ''' Populates a mapping dictionary which maps file values to property names when creating records
    ''' </summary>
    Sub InitialisePositionMapping(mapping As Dictionary(Of String, Integer))

    ''' <summary>
    ''' Populates a mapping dictionary which maps cell and column references in an Excel spreadsheet to property names when creating records
    ''' </summary>
    Sub InitialiseCrossTabPositionMapping(mapping As Dictionary(Of String, KeyValuePair(Of Integer, Integer)))

    ''' <summary>
    ''' Populates a mapping dictionary which maps action reference strings (from source system) to Web 4 action names for items in the vision to web interface sales action mapping sheet
    ''' </summary>
    Sub InitialiseActionItemMapping(mapping As Dictionary(Of String, String))

    ''' <summary>
    ''' ByRef, so an implementation may replace the caller's XmlDocument rather than only edit
    ''' it; read the variable again after the call.
    ''' </summary>
    Sub InitialiseXmlMapping(ByRef mapping As XmlDocument)

    ''' <summary>
    ''' Method that returns a default properly formatted xml file that contains mapping and audit settings from a provider
    ''' </summary>
    Function GetDefaultXmlSchema() As String

End Interface

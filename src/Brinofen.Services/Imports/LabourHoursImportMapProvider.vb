Imports Brinofen.BusinessObjects

''' <summary>Labour hours file, one shift a line: EmployeeNumber, StoreNumber, JobCode, ClockIn, ClockOut; codes resolve through the source's mappings.</summary>
Public Class LabourHoursImportMapProvider
    Inherits LabourImportMapProvider

    ''' <summary>
    ''' Zero-based columns of a shift line. For example, "E42,0012,COOK,2020-..." gives JobCode
    ''' "COOK" from column 2. The dictionary is cleared first, so only these five keys remain.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("EmployeeNumber", 0)
        mapping.Add("StoreNumber", 1)
        mapping.Add("JobCode", 2)
        mapping.Add("ClockIn", 3)
        mapping.Add("ClockOut", 4)
    End Sub

    ''' <summary>
    ''' Each field maps to the record property of the same name, with keys matching the position
    ''' mapping.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("EmployeeNumber", "EmployeeNumber")
        mapping.Add("StoreNumber", "StoreNumber")
        mapping.Add("JobCode", "JobCode")
        mapping.Add("ClockIn", "ClockIn")
        mapping.Add("ClockOut", "ClockOut")
    End Sub

    ''' <summary>
    ''' A LabourHours complex element whose DataType names the record class, with one child per
    ''' field.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<LabourHours MapsTo=""LabourHours"" NodeType=""Element"" ElementType=""Complex"" DataType=""LabourHoursImport"">")
            .Append("   <EmployeeNumber MapsTo=""EmployeeNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <StoreNumber MapsTo=""StoreNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <JobCode MapsTo=""JobCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            ' ClockIn and ClockOut are typed DateTime, while the three codes stay strings.
            .Append("   <ClockIn MapsTo=""ClockIn"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <ClockOut MapsTo=""ClockOut"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("</LabourHours>")
        End With
        ' Replaces the passed document's content with this layout.
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    ''' <summary>
    ''' An empty record from the Empty instance, with no mapping lookups.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New LabourHoursImport(LabourHoursImport.Empty)
    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New LabourHoursImport(dictionary)
        ' Store, employee and job codes are resolved to IDs before the record is returned.
        PopulateRecordInternals(record)
        Return record
    End Function

    ''' <summary>
    ''' Each lookup returns a nullable ID, and GetValueOrDefault turns an unmatched code into 0. A
    ''' record with an unknown store, employee or job therefore carries 0 for that ID rather than
    ''' failing here.
    ''' </summary>
    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As LabourHoursImport = DirectCast(importRecord, LabourHoursImport)
        record.EntityID = StoreMappings.GetEntityIDByStoreNumber(record.StoreNumber).GetValueOrDefault()
        ' The employee number resolves to a user ID, independently of the store and the job.
        record.UserID = EmployeeMappings.GetUserIDByEmployeeCode(record.EmployeeNumber).GetValueOrDefault()
        record.JobID = JobMappings.GetJobIDByJobCode(record.JobCode).GetValueOrDefault()
    End Sub
End Class

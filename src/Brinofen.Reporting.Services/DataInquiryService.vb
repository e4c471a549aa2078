Imports Brinofen.Data
Imports Brinofen.Reporting.BusinessObjects.DataInquiry
Imports Brinofen.Reporting.Services.Interfaces

Namespace Global.Brinofen.Reporting.Services

    ''' <summary>Keeps the queued data inquiry requests: a new request gets its number when first saved.</summary>
    Public Class DataInquiryService
        Implements IDataInquiryService

        Public Sub Save(ByVal request As DataInquiryQueuedRequest) Implements IDataInquiryService.Save
            With request
                ' Unset nullable fields are sent as DBNull.Value, so the stored column is NULL
                ' rather than a default value.
                Dim clerk As Object = If(.ClerkID.HasValue, CObj(.ClerkID.Value), DBNull.Value)
                Dim start As Object = If(.StartTime.HasValue, CObj(.StartTime.Value), DBNull.Value)
                Dim [end] As Object = If(.EndTime.HasValue, CObj(.EndTime.Value), DBNull.Value)
                ' A RequestNumber of 0 marks a request never saved. The insert returns the new
                ' number, which is written back to the request, so a second Save updates instead
                ' of inserting again.
                If .RequestNumber = 0 Then
                    ' RequestStatus goes in as its integer value, and a Nothing DataXml goes in as
                    ' DBNull.
                    .RequestNumber = CLng(DataInquiryData.qryMMSDataInquiryRequest_Insert_Scalar(.EntityID, .BusinessDay, clerk, start, [end], CInt(.RequestStatus), .RequestedData, If(.DataXml, CObj(DBNull.Value))))
                Else
                    ' An update changes only the status and DataXml; EntityID, BusinessDay, clerk,
                    ' times and RequestedData stay as first inserted.
                    DataInquiryData.qryMMSDataInquiryRequest_Update(.RequestNumber, CInt(.RequestStatus), If(.DataXml, CObj(DBNull.Value)))
                End If
            End With
        End Sub

        ''' <summary>Nothing when there is no request with the number.</summary>
        Public Function GetById(ByVal requestNumber As Long) As DataInquiryQueuedRequest Implements IDataInquiryService.GetById
            Using reader As IDataReader = DataInquiryData.qryMMSDataInquiryRequest_GetByRequestNumber_Reader(requestNumber)
                ' Only the first row is read; no row means there is no such request.
                If Not reader.Read() Then Return Nothing
                ' Nullable columns map DBNull to an empty Integer?/Date? or to Nothing;
                ' RequestStatus is cast back from its stored integer, so 0 reads as Queued.
                Return New DataInquiryQueuedRequest With {
                    .RequestNumber = CLng(reader("RequestNumber")),
                    .EntityID = CLng(reader("EntityID")),
                    .BusinessDay = CDate(reader("BusinessDay")),
                    .ClerkID = If(IsDBNull(reader("ClerkID")), New Integer?, CInt(reader("ClerkID"))),
                    .StartTime = If(IsDBNull(reader("StartTime")), New Date?, CDate(reader("StartTime"))),
                    .EndTime = If(IsDBNull(reader("EndTime")), New Date?, CDate(reader("EndTime"))),
                    .RequestStatus = CType(CInt(reader("RequestStatus")), DataInquiryRequestStatus),
                    .RequestedData = If(IsDBNull(reader("RequestedData")), Nothing, CStr(reader("RequestedData"))),
                    .DataXml = If(IsDBNull(reader("DataXml")), Nothing, CStr(reader("DataXml")))}
            End Using
        End Function

    End Class

End Namespace

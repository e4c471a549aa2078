' Turns sales adjustment import rows into SalesAdjustmentImport records and supplies the
' column-position and XML field maps used to read them. CreateRecord builds a record from a field
' dictionary and then calls PopulateRecordInternals. That method fills in derived values by
' calling the entity, period, business-day, day-segment and reference-data services. Later steps
' depend on earlier ones: the entity ID set first decides whether an adjustment time is computed.
' The day segment repository is resolved once and shared by every record this provider populates.
#Region " Imports "

Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Administration.Entity
Imports Brinofen.BusinessObjects.MxEnums
Imports Brinofen.Common
Imports Brinofen.Data.Core.Interfaces.Administration.Entity
Imports System.Text
Imports System.Xml

#End Region

Public Class SalesAdjustmentImportMapProvider
    Inherits ImportMapBaseProvider

#Region " Properties and variables "

    ''' <summary>
    ''' Stays Nothing until the property is first read or assigned.
    ''' </summary>
    Private _daySegmentRepository As IDaySegmentRepository

    ''' <summary>
    ''' Resolves from IoC on first read and caches the result; assigning a repository beforehand
    ''' means IoC is never consulted.
    ''' </summary>
    Protected Property DaySegmentRepository() As IDaySegmentRepository
        Get
            If _daySegmentRepository Is Nothing Then
                _daySegmentRepository = IoC.Resolve(Of IDaySegmentRepository)()
            End If
            Return _daySegmentRepository
        End Get
        Set(ByVal value As IDaySegmentRepository)
            _daySegmentRepository = value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Every created record is enriched straight away, so callers get a record with entity, period,
    ''' time, service type, reason and user filled in.
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As Brinofen.BusinessObjects.IImportable
        Dim salesAdjustment As New SalesAdjustmentImport(dictionary)
        PopulateRecordInternals(salesAdjustment)
        Return salesAdjustment
    End Function

    ''' <summary>
    ''' Clearing first matters because Dictionary.Add throws on a duplicate key if the same map is
    ''' initialised twice; indexes are zero-based column positions, so column 8 is ServiceType.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        mapping.Clear()

        mapping.Add("StoreNumber", 0)
        mapping.Add("BusinessDay", 1)
        mapping.Add("GrossSales", 2)
        mapping.Add("Tax", 3)
        mapping.Add("Discounts", 4)
        mapping.Add("TransactionCount", 5)
        mapping.Add("AdjustmentReason", 6)
        mapping.Add("DaySegment", 7)
        mapping.Add("ServiceType", 8)
    End Sub

    ''' <summary>
    ''' Each child's MapsTo names the record property it fills; LoadXml replaces any existing
    ''' content of the passed document, which must not be Nothing.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim sb As New StringBuilder
        With sb
            .Append("   <SALESADJUSTMENT MapsTo=""SALESADJUSTMENT"" NodeType=""Element"" ElementType=""Complex"" DataType=""List (Of SalesAdjustmentImport)"">")
            .Append("   <StoreNumber MapsTo=""StoreNumber"" NodeType=""Attribute"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <BusinessDay MapsTo=""BusinessDay"" NodeType=""Attribute"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <GrossSales MapsTo=""GrossSales"" NodeType=""Attribute"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <Tax MapsTo=""Tax"" NodeType=""Attribute"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <Discounts MapsTo=""Discounts"" NodeType=""Attribute"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <TransactionCount MapsTo=""TransactionCount"" NodeType=""Attribute"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("   <AdjustmentReason MapsTo=""AdjustmentReason"" NodeType=""Attribute"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <DaySegment MapsTo=""DaySegment"" NodeType=""Attribute"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <ServiceType MapsTo=""ServiceType"" NodeType=""Attribute"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   </SALESADJUSTMENT>")
        End With
        mapping.LoadXml(sb.ToString)
    End Sub

    ''' <summary>
    ''' Unlike CreateRecord, this skips PopulateRecordInternals, so no lookups run.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As Brinofen.BusinessObjects.IImportable
        Dim record As New SalesAdjustmentImport(SalesAdjustmentImport.Empty)
        Return record
    End Function

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As Brinofen.BusinessObjects.IImportable)
        Dim sales As SalesAdjustmentImport = DirectCast(importRecord, SalesAdjustmentImport)

        ' Map store number to entity ID
        If Not String.IsNullOrEmpty(sales.StoreNumber) Then
            Dim entityId As Long = EntityService.GetEntityIDByStoreNumber(sales.StoreNumber)
            ' A lookup result of 0 is stored as Long.MinValue, the marker checked below; with a
            ' blank store number EntityID is left unchanged.
            sales.EntityID = If(entityId = 0, Long.MinValue, entityId)
        End If

        If sales.BusinessDay <> MxConstants.DATETIME_NULL Then
            Dim periodDetail As Period = PeriodDetailService.GetForDate(sales.BusinessDay)

            ' When no period or fiscal year is found, the four period fields keep their existing
            ' values.
            If Not periodDetail Is Nothing AndAlso Not String.IsNullOrEmpty(periodDetail.sFiscalYear) Then
                sales.FiscalYear = periodDetail.sFiscalYear
                sales.PeriodNo = periodDetail.PeriodNo
                sales.StartDate = periodDetail.iPeriodBegin_dt
                sales.EndDate = periodDetail.iPeriodEnd_dt
            End If
        End If

        ' If no business day or matching segment is found, AdjustmentDateTime is overwritten with
        ' DATETIME_NULL rather than left as it was.
        If sales.BusinessDay <> MxConstants.DATETIME_NULL AndAlso sales.EntityID <> Long.MinValue Then
            Dim currentDay As MxDay = MXDayService.MxDayByCalendarDay(sales.EntityID, sales.BusinessDay)
            Dim adjustmentDateTime As DateTime = MxConstants.DATETIME_NULL
            If Not currentDay Is Nothing Then
                If Not String.IsNullOrEmpty(sales.DaySegment) Then
                    Dim segment As DaySegment = DaySegmentRepository.GetDaySegmentByDescription(sales.DaySegment, sales.EntityID)
                    If Not segment Is Nothing Then
                        ' Only the hour of the segment start is used: a 14:30 segment on a
                        ' midnight business day gives 14:00.
                        adjustmentDateTime = sales.BusinessDay.AddHours(segment.StartTime.Hour)
                    End If
                Else
                    ' With no segment given, the time is one hour after the day opens, e.g.
                    ' opening at 06:00 gives 07:00.
                    adjustmentDateTime = currentDay.DayOpen
                    adjustmentDateTime = adjustmentDateTime.AddHours(1)
                End If
            End If
            sales.AdjustmentDateTime = adjustmentDateTime
        End If

        If String.IsNullOrEmpty(sales.ServiceType) Then
            sales.ServiceTypeID = 0
        Else
            ' Exact, case-sensitive match against each enum description; the first match wins, and
            ' with no match ServiceTypeID stays unchanged.
            For Each pos As PosServiceType In System.Enum.GetValues(GetType(PosServiceType))
                If EnumUtils(Of PosServiceType).GetDescription(pos) = sales.ServiceType Then
                    sales.ServiceTypeID = CInt(pos)
                    Exit For
                End If
            Next
        End If

        If String.IsNullOrEmpty(sales.AdjustmentReason) Then
            ' Defaulting guarantees the reason lookup always receives a non-empty name.
            sales.AdjustmentReason = "Adjustment"
        End If
        Dim reasonId As Long = ReferenceDataService.GetAdjustmentReasonID(sales.AdjustmentReason)
        ' Long.MinValue means not found and leaves the ID unchanged; Convert.ToInt32 throws
        ' OverflowException for an ID outside the Int32 range.
        If Not reasonId = Long.MinValue Then sales.AdjustmentReasonID = Convert.ToInt32(reasonId)

        sales.UserName = Brinofen.BusinessObjects.MxProfile.CurrentOrSystemUser.UserName
    End Sub

#End Region

End Class

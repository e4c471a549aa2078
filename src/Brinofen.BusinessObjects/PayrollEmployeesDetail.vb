Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one employee's payroll settings and running totals, filled from a data reader row by
    ''' the reader constructor, one column per property under the same name. The constructor never
    ''' calls Read, so it copies whatever row the caller has advanced to. The properties fall into
    ''' keys, yes/no settings kept as text, allowances and withholding amounts, filing statuses,
    ''' year-to-date totals with a parallel set of last-pay values, and date and hour limits for
    ''' permits, visas and contracts. Nothing is computed or cross-checked between them; each value
    ''' is taken as stored.
    ''' </summary>
    Public Class PayrollEmployeesDetail

        ''' <summary>
        ''' The four keys at the top and SystemEmployeeID further down are the only Long properties;
        ''' everything else is a String, Integer, Decimal or DateTime.
        ''' </summary>
        Public Property CompanyID As Long
        Public Property DivisionID As Long
        Public Property DepartmentID As Long
        Public Property EmployeeID As Long
        ''' <summary>
        ''' PayYN and every other property ending in YN is a String, not a Boolean, so a test for a
        ''' set flag must compare text; this class has no Boolean property at all.
        ''' </summary>
        Public Property PayYN As String
        Public Property FICAYN As String
        ''' <summary>
        ''' PayType, OtherStatus, Dependents and the four filing statuses are Integer; their code
        ''' values are not defined in this class.
        ''' </summary>
        Public Property PayType As Integer
        Public Property PayFrequency As String
        ''' <summary>
        ''' Salary and HourlyRate are both kept; nothing here chooses between them by PayType or
        ''' PayFrequency.
        ''' </summary>
        Public Property Salary As Decimal
        Public Property HourlyRate As Decimal
        Public Property CommissionCalc As String
        ''' <summary>
        ''' The constructor names the column by its own literal, so renaming ComissionPerc alone
        ''' leaves the column it is read from unchanged.
        ''' </summary>
        Public Property ComissionPerc As Decimal
        Public Property OvertimeRate As Decimal
        Public Property StateAllowance As Decimal
        ''' <summary>
        ''' One text flag per tax kind; each pairs by name with a YearToDate and a Last total below,
        ''' for example FUTAYN with YearToDateFUTA and LastFUTA, but nothing here consults a flag
        ''' when handling a total.
        ''' </summary>
        Public Property FITYN As String
        Public Property FICAMedYN As String
        Public Property FUTAYN As String
        Public Property SUTAYN As String
        Public Property SITYN As String
        Public Property SDIYN As String
        Public Property LocalYN As String
        Public Property LUIYN As String
        ''' <summary>
        ''' Allowances for federal, state, county and city are separate Decimal columns;
        ''' StateAllowance is declared earlier than the other three but is read the same way.
        ''' </summary>
        Public Property FederalAllowance As Decimal
        Public Property CountyAllowance As Decimal
        Public Property CityAllowance As Decimal
        ''' <summary>
        ''' Fixed withholding amounts per level sit beside the allowances; they are stored values,
        ''' not computed from allowances or filing status here.
        ''' </summary>
        Public Property FederalWithholdingAmount As Decimal
        Public Property StateWithholdingAmount As Decimal
        Public Property CountyWithhoddingAmount As Decimal
        Public Property CityWithhoddingAmount As Decimal
        Public Property OtherStatus As Integer
        Public Property Dependents As Integer
        Public Property OtherAmount As Decimal
        Public Property FederalFilingStatus As Integer
        Public Property StateFilingStatus As Integer
        Public Property CountyFilingStatus As Integer
        Public Property CityFilingStatus As Integer
        Public Property MaleFemale As String
        ''' <summary>
        ''' Amount, NetAmount, Additions, Deductions and PreTaxedAmount are five separate columns;
        ''' NetAmount is not derived from the others, so a row may hold any combination of them.
        ''' </summary>
        Public Property Amount As Decimal
        Public Property NetAmount As Decimal
        Public Property Additions As Decimal
        Public Property Deductions As Decimal
        Public Property PreTaxedAmount As Decimal
        ''' <summary>
        ''' The BlankCheck rates are held apart from HourlyRate and OvertimeRate and are not copied
        ''' from them.
        ''' </summary>
        Public Property BlankCheckHourlyRate As Decimal
        Public Property BlankCheckOvertimeRate As Decimal
        ''' <summary>
        ''' Year-to-date totals cover gross, AGI and each tax kind; Decimal keeps sums exact, so
        ''' 0.10 added to 0.20 is 0.30 rather than Double's 0.30000000000000004.
        ''' </summary>
        Public Property YearToDateGross As Decimal
        Public Property YearToDateAGI As Decimal
        Public Property YearToDateFICA As Decimal
        Public Property YearToDateFIT As Decimal
        Public Property YearToDateFICAMed As Decimal
        Public Property YearToDateFUTA As Decimal
        Public Property YearToDateSUTA As Decimal
        Public Property YearToDateSIT As Decimal
        Public Property YearToDateSDI As Decimal
        Public Property YearToDateLocal As Decimal
        Public Property YearToDateLUI As Decimal
        ''' <summary>
        ''' Last-pay values mirror the year-to-date set name for name, from Gross through LUI, with
        ''' LastCommissionAmount added; none is added to or subtracted from its year total here.
        ''' </summary>
        Public Property LastGross As Decimal
        Public Property LastAGI As Decimal
        Public Property LastFICA As Decimal
        Public Property LastFIT As Decimal
        Public Property LastFICAMed As Decimal
        Public Property LastFUTA As Decimal
        Public Property LastSUTA As Decimal
        Public Property LastSIT As Decimal
        Public Property LastSDI As Decimal
        Public Property LastLocal As Decimal
        Public Property LastLUI As Decimal
        Public Property LastCommissionAmount As Decimal
        ''' <summary>
        ''' Year-to-date hours are Decimal and keep fractions such as 7.5, while LastHours and
        ''' BaseHours are Integer and hold whole numbers only; the two kinds are not reconciled
        ''' here.
        ''' </summary>
        Public Property YearToDateRegularHours As Decimal
        Public Property YearToDateOvertimeHours As Decimal
        Public Property LastHours As Integer
        Public Property LastPayDate As DateTime
        ''' <summary>
        ''' The lock owner and lock time are data only; no locking happens in this class.
        ''' </summary>
        Public Property LockedBy As String
        Public Property LockTS As DateTime
        Public Property SystemEmployeeID As Long
        ''' <summary>
        ''' Expiry and start/end dates are plain DateTime values; nothing here checks that
        ''' WorkVisaStart precedes WorkVisaEnd, that ContractStart precedes ContractEnd, or any
        ''' expiry against today.
        ''' </summary>
        Public Property HealthCertExpiry As DateTime
        Public Property WorkPermitExpiry As DateTime
        Public Property BaseHours As Integer
        Public Property WorkVisaStart As DateTime
        Public Property WorkVisaEnd As DateTime
        Public Property ContractStart As DateTime
        Public Property ContractEnd As DateTime
        ''' <summary>
        ''' Contract hour limits are Decimal; no check keeps ContractMinHrs at or below
        ''' ContractMaxHrs.
        ''' </summary>
        Public Property ContractMinHrs As Decimal
        Public Property ContractMaxHrs As Decimal

        ''' <summary>
        ''' Leaves each property at its default: 0 for Long, Integer and Decimal, a null reference
        ''' for String and #1/1/0001 12:00:00 AM# for DateTime.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Every line hands the helper a column-name literal and Nothing; for Long, Integer,
        ''' Decimal and DateTime, Nothing arrives as that type's default, for String as a null
        ''' reference. Each property is assigned exactly once, in declaration order, and no
        ''' assignment uses another's value.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Key columns are read first; a result set for this class must return them under these
            ' names for the literals to find them.
            CompanyID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "CompanyID", Nothing)
            DivisionID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "DivisionID", Nothing)
            DepartmentID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "DepartmentID", Nothing)
            EmployeeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EmployeeID", Nothing)
            ' Each YN column is read with Of String, so the property holds text, never a Boolean.
            PayYN = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PayYN", Nothing)
            FICAYN = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FICAYN", Nothing)
            PayType = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "PayType", Nothing)
            PayFrequency = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PayFrequency", Nothing)
            Salary = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Salary", Nothing)
            HourlyRate = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "HourlyRate", Nothing)
            CommissionCalc = MxDataUtility.TryGetValueFromReader(Of String)(reader, "CommissionCalc", Nothing)
            ComissionPerc = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ComissionPerc", Nothing)
            OvertimeRate = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "OvertimeRate", Nothing)
            StateAllowance = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "StateAllowance", Nothing)
            FITYN = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FITYN", Nothing)
            FICAMedYN = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FICAMedYN", Nothing)
            FUTAYN = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FUTAYN", Nothing)
            SUTAYN = MxDataUtility.TryGetValueFromReader(Of String)(reader, "SUTAYN", Nothing)
            SITYN = MxDataUtility.TryGetValueFromReader(Of String)(reader, "SITYN", Nothing)
            SDIYN = MxDataUtility.TryGetValueFromReader(Of String)(reader, "SDIYN", Nothing)
            LocalYN = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LocalYN", Nothing)
            LUIYN = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LUIYN", Nothing)
            FederalAllowance = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "FederalAllowance", Nothing)
            CountyAllowance = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "CountyAllowance", Nothing)
            CityAllowance = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "CityAllowance", Nothing)
            FederalWithholdingAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "FederalWithholdingAmount", Nothing)
            StateWithholdingAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "StateWithholdingAmount", Nothing)
            CountyWithhoddingAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "CountyWithhoddingAmount", Nothing)
            CityWithhoddingAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "CityWithhoddingAmount", Nothing)
            OtherStatus = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "OtherStatus", Nothing)
            Dependents = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Dependents", Nothing)
            OtherAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "OtherAmount", Nothing)
            FederalFilingStatus = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FederalFilingStatus", Nothing)
            StateFilingStatus = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "StateFilingStatus", Nothing)
            CountyFilingStatus = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "CountyFilingStatus", Nothing)
            CityFilingStatus = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "CityFilingStatus", Nothing)
            MaleFemale = MxDataUtility.TryGetValueFromReader(Of String)(reader, "MaleFemale", Nothing)
            Amount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Amount", Nothing)
            NetAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "NetAmount", Nothing)
            Additions = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Additions", Nothing)
            Deductions = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Deductions", Nothing)
            PreTaxedAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "PreTaxedAmount", Nothing)
            BlankCheckHourlyRate = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "BlankCheckHourlyRate", Nothing)
            BlankCheckOvertimeRate = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "BlankCheckOvertimeRate", Nothing)
            YearToDateGross = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YearToDateGross", Nothing)
            YearToDateAGI = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YearToDateAGI", Nothing)
            YearToDateFICA = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YearToDateFICA", Nothing)
            YearToDateFIT = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YearToDateFIT", Nothing)
            YearToDateFICAMed = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YearToDateFICAMed", Nothing)
            YearToDateFUTA = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YearToDateFUTA", Nothing)
            YearToDateSUTA = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YearToDateSUTA", Nothing)
            YearToDateSIT = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YearToDateSIT", Nothing)
            YearToDateSDI = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YearToDateSDI", Nothing)
            YearToDateLocal = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YearToDateLocal", Nothing)
            YearToDateLUI = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YearToDateLUI", Nothing)
            LastGross = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LastGross", Nothing)
            LastAGI = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LastAGI", Nothing)
            LastFICA = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LastFICA", Nothing)
            LastFIT = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LastFIT", Nothing)
            LastFICAMed = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LastFICAMed", Nothing)
            LastFUTA = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LastFUTA", Nothing)
            LastSUTA = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LastSUTA", Nothing)
            LastSIT = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LastSIT", Nothing)
            LastSDI = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LastSDI", Nothing)
            LastLocal = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LastLocal", Nothing)
            LastLUI = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LastLUI", Nothing)
            LastCommissionAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LastCommissionAmount", Nothing)
            YearToDateRegularHours = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YearToDateRegularHours", Nothing)
            YearToDateOvertimeHours = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YearToDateOvertimeHours", Nothing)
            ' LastHours is read Of Integer, unlike the Decimal year-to-date hours just before it,
            ' so the property cannot hold a part hour.
            LastHours = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "LastHours", Nothing)
            LastPayDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "LastPayDate", Nothing)
            LockedBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LockedBy", Nothing)
            LockTS = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "LockTS", Nothing)
            SystemEmployeeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SystemEmployeeID", Nothing)
            HealthCertExpiry = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "HealthCertExpiry", Nothing)
            WorkPermitExpiry = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "WorkPermitExpiry", Nothing)
            BaseHours = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "BaseHours", Nothing)
            WorkVisaStart = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "WorkVisaStart", Nothing)
            WorkVisaEnd = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "WorkVisaEnd", Nothing)
            ContractStart = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ContractStart", Nothing)
            ContractEnd = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ContractEnd", Nothing)
            ContractMinHrs = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ContractMinHrs", Nothing)
            ' Reading stops at ContractMaxHrs: any column the query returns beyond these is left
            ' unread, because each value comes only from an explicit line here.
            ContractMaxHrs = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ContractMaxHrs", Nothing)
        End Sub

    End Class

End Namespace

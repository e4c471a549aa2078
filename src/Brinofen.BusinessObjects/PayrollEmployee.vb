Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one payroll employee's record as a flat set of read/write properties copied from a
    ''' data reader row. The reader constructor assigns every property from the column of the same
    ''' name, one independent call per property, and never calls Read, so the caller must already
    ''' have advanced the reader to the wanted row. No property is computed from another: the month,
    ''' quarter and year-to-date totals, for instance, are taken exactly as stored.
    ''' </summary>
    Public Class PayrollEmployee

        ''' <summary>
        ''' Keys such as EmployeeID and the company, division and department IDs are Long, 64-bit,
        ''' while EmployementType is a 32-bit Integer; changing a column's type in the query means
        ''' changing the matching Of type in the constructor too.
        ''' </summary>
        Public Property EmployeeID As Long
        Public Property EmployeeTypeID As Long
        Public Property EmployeeUserName As String
        ''' <summary>
        ''' The three password values and the three password dates are carried as read; nothing in
        ''' this class compares them or tests EmployeePasswordExpiresDate against the current date.
        ''' </summary>
        Public Property EmployeePassword As String
        Public Property CompanyID As Long
        Public Property DivisionID As Long
        Public Property DepartmentID As Long
        Public Property EmployeeName As String
        ''' <summary>
        ''' Kept as the column's text rather than a Boolean, so code testing it must compare
        ''' strings; Commissionable, Approved, ForceClockOn and IsSalary, by contrast, are Boolean.
        ''' </summary>
        Public Property ActiveYN As String
        Public Property EmployeePasswordOld As String
        ''' <summary>
        ''' A DateTime left unset by the reader holds the Date default #1/1/0001 12:00:00 AM#, which
        ''' is also the value the Nothing argument carries for this type.
        ''' </summary>
        Public Property EmployeePasswordDate As DateTime
        Public Property EmployeePasswordExpires As DateTime
        Public Property EmployeePasswordExpiresDate As DateTime
        ''' <summary>
        ''' Address parts are separate strings and no combined form is built here; EmployeeCounty,
        ''' declared near the end, belongs with them though it stands apart.
        ''' </summary>
        Public Property EmployeeAddress1 As String
        Public Property EmployeeAddress2 As String
        Public Property EmployeeCity As String
        Public Property EmployeeState As String
        Public Property EmployeeZip As String
        Public Property EmployeeCountry As String
        Public Property Birthday As DateTime
        ''' <summary>
        ''' The flag and CommissionPerc are independent columns; nothing here sets the percentage to
        ''' 0 when Commissionable is False or demands a value when it is True.
        ''' </summary>
        Public Property Commissionable As Boolean
        Public Property CommissionPerc As Decimal
        Public Property EmployeePhone As String
        Public Property CommissionCalcMethod As String
        Public Property EmployeeFax As String
        Public Property EmployeeSSNumber As String
        Public Property EmployeeEmailAddress As String
        Public Property PictureURL As String
        Public Property HireDate As DateTime
        Public Property NextOfKinNumber As String
        ''' <summary>
        ''' Money totals are Decimal, which keeps base-ten fractions exact: 0.10 plus 0.20 gives
        ''' 0.30, where Double would give 0.30000000000000004.
        ''' </summary>
        Public Property MonthToDateGross As Decimal
        Public Property EmployeeManager As String
        ''' <summary>
        ''' Each tax kind has its own month, quarter and year column; none is derived from another
        ''' here, so YearToDateGross need not equal the quarter figures added up.
        ''' </summary>
        Public Property MonthToDateFICA As Decimal
        Public Property EmployeeRegionID As Long
        Public Property EmployeeSourceID As Long
        Public Property EmployeeIndustryID As Long
        Public Property Notes As String
        Public Property NextOfKinName As String
        Public Property QuarterToDateFICA As Decimal
        Public Property MonthToDateFederal As Decimal
        Public Property MonthToDateState As Decimal
        Public Property MonthToDateLocal As Decimal
        Public Property MonthToDateOther As Decimal
        Public Property QuarterToDateGross As Decimal
        Public Property YearToDateGross As Decimal
        Public Property YearToDateFICA As Decimal
        Public Property QuarterToDateFederal As Decimal
        Public Property QuarterToDateState As Decimal
        Public Property QuarterToDateLocal As Decimal
        Public Property QuarterToDateOther As Decimal
        Public Property Approved As Boolean
        Public Property ApprovedBy As String
        Public Property ApprovedDate As DateTime
        Public Property YearToDateFederal As Decimal
        Public Property YearToDateState As Decimal
        Public Property YearToDateLocal As Decimal
        Public Property YearToDateOther As Decimal
        Public Property EmployeeCounty As String
        Public Property PayrollAgeGroup As String
        ''' <summary>
        ''' NormalPayRate, NormalAllowances and Salary are all read; which applies to an employee is
        ''' not decided in this class, IsSalary being just another stored flag.
        ''' </summary>
        Public Property NormalPayRate As Decimal
        Public Property EnteredBy As String
        Public Property NormalAllowances As Decimal
        Public Property ForceClockOn As Boolean
        Public Property Bank As String
        Public Property Branch As String
        ''' <summary>
        ''' Bank details stay strings, so leading zeros in a value such as 012345 survive, which a
        ''' numeric type would drop.
        ''' </summary>
        Public Property BSB As String
        Public Property AccountNumber As String
        Public Property Account As String
        ''' <summary>
        ''' An Integer code, not a Long key; its meanings are not defined in this class.
        ''' </summary>
        Public Property EmployementType As Integer
        Public Property SchedulePayrollID As Long
        ''' <summary>
        ''' LockedBy and LockTS are only carried; this class neither takes nor checks a lock.
        ''' </summary>
        Public Property LockedBy As String
        Public Property LockTS As DateTime
        Public Property SystemEmployeeID As Long
        Public Property Salary As Decimal
        Public Property Gender As String
        Public Property IsSalary As Boolean
        Public Property ShortName As String

        ''' <summary>
        ''' Leaves each property at its default: 0 for Long, Integer and Decimal, False for Boolean,
        ''' a null reference for String and #1/1/0001# for DateTime.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Every assignment passes a column name and Nothing to the same helper; for value types
        ''' Nothing arrives as that type's default, for String as a null reference, and no
        ''' assignment uses the value of an earlier one.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Reads follow the declaration order of the properties above line for line, so each
            ' property is assigned exactly once and none is read twice.
            EmployeeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EmployeeID", Nothing)
            EmployeeTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EmployeeTypeID", Nothing)
            EmployeeUserName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EmployeeUserName", Nothing)
            EmployeePassword = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EmployeePassword", Nothing)
            CompanyID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "CompanyID", Nothing)
            DivisionID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "DivisionID", Nothing)
            DepartmentID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "DepartmentID", Nothing)
            EmployeeName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EmployeeName", Nothing)
            ActiveYN = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ActiveYN", Nothing)
            EmployeePasswordOld = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EmployeePasswordOld", Nothing)
            ' These password dates, and every other DateTime read below, go into non-nullable
            ' DateTime properties, so the object has no separate unset state for a date.
            EmployeePasswordDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EmployeePasswordDate", Nothing)
            EmployeePasswordExpires = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EmployeePasswordExpires", Nothing)
            EmployeePasswordExpiresDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EmployeePasswordExpiresDate", Nothing)
            EmployeeAddress1 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EmployeeAddress1", Nothing)
            EmployeeAddress2 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EmployeeAddress2", Nothing)
            EmployeeCity = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EmployeeCity", Nothing)
            EmployeeState = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EmployeeState", Nothing)
            EmployeeZip = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EmployeeZip", Nothing)
            EmployeeCountry = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EmployeeCountry", Nothing)
            Birthday = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "Birthday", Nothing)
            ' Boolean columns are read with Of Boolean; ActiveYN above is read as String, so its
            ' text is not converted.
            Commissionable = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "Commissionable", Nothing)
            CommissionPerc = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "CommissionPerc", Nothing)
            EmployeePhone = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EmployeePhone", Nothing)
            CommissionCalcMethod = MxDataUtility.TryGetValueFromReader(Of String)(reader, "CommissionCalcMethod", Nothing)
            EmployeeFax = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EmployeeFax", Nothing)
            ' Read as text, so separators or leading zeros in the stored number are kept as they
            ' are.
            EmployeeSSNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EmployeeSSNumber", Nothing)
            EmployeeEmailAddress = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EmployeeEmailAddress", Nothing)
            PictureURL = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PictureURL", Nothing)
            HireDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "HireDate", Nothing)
            NextOfKinNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "NextOfKinNumber", Nothing)
            MonthToDateGross = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "MonthToDateGross", Nothing)
            EmployeeManager = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EmployeeManager", Nothing)
            MonthToDateFICA = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "MonthToDateFICA", Nothing)
            EmployeeRegionID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EmployeeRegionID", Nothing)
            EmployeeSourceID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EmployeeSourceID", Nothing)
            EmployeeIndustryID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EmployeeIndustryID", Nothing)
            Notes = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Notes", Nothing)
            NextOfKinName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "NextOfKinName", Nothing)
            QuarterToDateFICA = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "QuarterToDateFICA", Nothing)
            MonthToDateFederal = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "MonthToDateFederal", Nothing)
            MonthToDateState = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "MonthToDateState", Nothing)
            MonthToDateLocal = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "MonthToDateLocal", Nothing)
            MonthToDateOther = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "MonthToDateOther", Nothing)
            QuarterToDateGross = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "QuarterToDateGross", Nothing)
            YearToDateGross = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YearToDateGross", Nothing)
            YearToDateFICA = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YearToDateFICA", Nothing)
            QuarterToDateFederal = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "QuarterToDateFederal", Nothing)
            QuarterToDateState = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "QuarterToDateState", Nothing)
            QuarterToDateLocal = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "QuarterToDateLocal", Nothing)
            QuarterToDateOther = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "QuarterToDateOther", Nothing)
            ' Approved is read apart from ApprovedBy and ApprovedDate; nothing here requires those
            ' two to be filled when Approved is True.
            Approved = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "Approved", Nothing)
            ApprovedBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ApprovedBy", Nothing)
            ApprovedDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ApprovedDate", Nothing)
            YearToDateFederal = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YearToDateFederal", Nothing)
            YearToDateState = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YearToDateState", Nothing)
            YearToDateLocal = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YearToDateLocal", Nothing)
            YearToDateOther = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YearToDateOther", Nothing)
            EmployeeCounty = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EmployeeCounty", Nothing)
            PayrollAgeGroup = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PayrollAgeGroup", Nothing)
            NormalPayRate = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "NormalPayRate", Nothing)
            EnteredBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EnteredBy", Nothing)
            NormalAllowances = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "NormalAllowances", Nothing)
            ForceClockOn = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ForceClockOn", Nothing)
            Bank = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Bank", Nothing)
            Branch = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Branch", Nothing)
            BSB = MxDataUtility.TryGetValueFromReader(Of String)(reader, "BSB", Nothing)
            AccountNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountNumber", Nothing)
            Account = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Account", Nothing)
            ' The literal here, not the property name, decides which column is read; it must match
            ' the column name the query returns.
            EmployementType = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "EmployementType", Nothing)
            SchedulePayrollID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SchedulePayrollID", Nothing)
            LockedBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LockedBy", Nothing)
            LockTS = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "LockTS", Nothing)
            SystemEmployeeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SystemEmployeeID", Nothing)
            Salary = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Salary", Nothing)
            Gender = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Gender", Nothing)
            IsSalary = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IsSalary", Nothing)
            ' ShortName is the last column read; a column added to the query also needs its own
            ' property and its own line here, since nothing maps columns by name automatically.
            ShortName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ShortName", Nothing)
        End Sub

    End Class

End Namespace

Namespace Global.Brinofen.BusinessObjects

    Public Class PayrollEmployee

        Public Property EmployeeID As Long
        Public Property EmployeeTypeID As Long
        Public Property EmployeeUserName As String
        Public Property EmployeePassword As String
        Public Property CompanyID As Long
        Public Property DivisionID As Long
        Public Property DepartmentID As Long
        Public Property EmployeeName As String
        Public Property ActiveYN As String
        Public Property EmployeePasswordOld As String
        Public Property EmployeePasswordDate As DateTime
        Public Property EmployeePasswordExpires As DateTime
        Public Property EmployeePasswordExpiresDate As DateTime
        Public Property EmployeeAddress1 As String
        Public Property EmployeeAddress2 As String
        Public Property EmployeeCity As String
        Public Property EmployeeState As String
        Public Property EmployeeZip As String
        Public Property EmployeeCountry As String
        Public Property Birthday As Integer
        Public Property Commissionable As Boolean
        Public Property CommissionPerc As Decimal
        Public Property EmployeePhone As String
        Public Property CommissionCalcMethod As String
        Public Property EmployeeFax As String
        Public Property EmployeeSSNumber As Integer
        Public Property EmployeeEmailAddress As String
        Public Property PictureURL As String
        Public Property HireDate As DateTime
        Public Property NextOfKinNumber As Integer
        Public Property MonthToDateGross As DateTime
        Public Property EmployeeManager As String
        Public Property MonthToDateFICA As DateTime
        Public Property EmployeeRegionID As Long
        Public Property EmployeeSourceID As Long
        Public Property EmployeeIndustryID As Long
        Public Property Notes As String
        Public Property NextOfKinName As String
        Public Property QuarterToDateFICA As DateTime
        Public Property MonthToDateFederal As DateTime
        Public Property MonthToDateState As DateTime
        Public Property MonthToDateLocal As DateTime
        Public Property MonthToDateOther As DateTime
        Public Property QuarterToDateGross As DateTime
        Public Property YearToDateGross As DateTime
        Public Property YearToDateFICA As DateTime
        Public Property QuarterToDateFederal As DateTime
        Public Property QuarterToDateState As DateTime
        Public Property QuarterToDateLocal As DateTime
        Public Property QuarterToDateOther As DateTime
        Public Property Approved As Boolean
        Public Property ApprovedBy As String
        Public Property ApprovedDate As DateTime
        Public Property YearToDateFederal As DateTime
        Public Property YearToDateState As DateTime
        Public Property YearToDateLocal As DateTime
        Public Property YearToDateOther As DateTime
        Public Property EmployeeCounty As String
        Public Property PayrollAgeGroup As String
        Public Property NormalPayRate As Decimal
        Public Property EnteredBy As String
        Public Property NormalAllowances As Decimal
        Public Property ForceClockOn As Boolean
        Public Property Bank As String
        Public Property Branch As String
        Public Property BSB As String
        Public Property AccountNumber As Integer
        Public Property Account As Integer
        Public Property EmployementType As Integer
        Public Property SchedulePayrollID As Long
        Public Property LockedBy As String
        Public Property LockTS As DateTime
        Public Property SystemEmployeeID As Long
        Public Property Salary As Decimal
        Public Property Gender As String
        Public Property IsSalary As Boolean
        Public Property ShortName As String

        Public Sub New()
        End Sub

    End Class

End Namespace

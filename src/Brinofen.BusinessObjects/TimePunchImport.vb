Namespace Global.Brinofen.BusinessObjects

    Public Class TimePunchImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        Public Property EmployeeName As String
        Public Property EmployeeNumber As String
        Public Property PunchType As String
        Public Property Time As DateTime
        Public Property LaborDay As DateTime
        Public Property JobCode As Integer
        Public Property JobName As String
        Public Property PosJobCode As String
        Public Property RoleCode As Integer
        Public Property RoleName As String
        Public Property PayRate As Decimal
        Public Property Source As String
        Public Property EntityId As Long
        Public Property EmployeeId As Long
        Public Property LaborJobTypeId As Integer
        Public Property LaborRoleId As Integer

        ''' <summary>
        ''' The base class keeps the imported values, and each property is read from the key of the
        ''' same name. EntityId, EmployeeId, LaborJobTypeId and LaborRoleId are not read here and
        ''' stay 0.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
            EmployeeName = Field(Of String)("EmployeeName")
            EmployeeNumber = Field(Of String)("EmployeeNumber")
            PunchType = Field(Of String)("PunchType")
            Time = Field(Of DateTime)("Time")
            LaborDay = Field(Of DateTime)("LaborDay")
            ' When Field returns Nothing for JobCode, the result is Int32.MinValue rather than 0,
            ' so a missing code can be told apart from a real code 0. RoleCode works the same way.
            JobCode = If(Field(Of Integer?)("JobCode"), Int32.MinValue)
            JobName = Field(Of String)("JobName")
            PosJobCode = Field(Of String)("PosJobCode")
            RoleCode = If(Field(Of Integer?)("RoleCode"), Int32.MinValue)
            RoleName = Field(Of String)("RoleName")
            ' PayRate is read as a Decimal, while the job and role codes are Integers.
            PayRate = Field(Of Decimal)("PayRate")
            Source = Field(Of String)("Source")
        End Sub

    End Class

End Namespace

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>One worked shift of an employee at a store.</summary>
    Public Class LabourHoursImport
        Inherits ImportRecordBase

        Public Property EmployeeNumber As String
        Public Property StoreNumber As String
        Public Property JobCode As String
        Public Property ClockIn As Date
        Public Property ClockOut As Date
        ''' <summary>
        ''' The constructor does not fill EntityID, UserID or JobID, so they stay 0 until something
        ''' assigns them.
        ''' </summary>
        Public Property EntityID As Long
        Public Property UserID As Long
        Public Property JobID As Long

        ''' <summary>
        ''' VB requires the base call to come first. After it, only the five text and time fields
        ''' are read from values by key.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            EmployeeNumber = Field(Of String)("EmployeeNumber")
            StoreNumber = Field(Of String)("StoreNumber")
            JobCode = Field(Of String)("JobCode")
            ' ClockIn and ClockOut are separate Dates, so a shift's length is ClockOut minus
            ' ClockIn. For example, 09:00 to 17:30 gives 8.5 hours.
            ClockIn = Field(Of Date)("ClockIn")
            ClockOut = Field(Of Date)("ClockOut")
        End Sub

    End Class

End Namespace

Namespace Global.Brinofen.BusinessObjects

    Public Class EmployeeImport
        Inherits ImportRecordBase

        Public Property EntityID As Long
        Public Property StoreNumber As String
        Public Property EntityTypeID As Long
        Public Property UseSystemEmployeeIdAsEmployeeNumber As Boolean
        Public Property EmployeeNumber As String
        Public Property EmployeeID As Long
        Public Property UserID As Long
        Public Property UserEntityID As Long
        Public Property UserEntityList As String
        Public Property OperatorId As Long
        Public Property Country As String
        Public Property CountryID As Long
        Public Property PrimaryJobID As Long
        Public Property PrimaryJob As String
        Public Property PrimarySchedulePayScaleType As String
        Public Property PrimarySchedulePayScaleTypeID As Long
        Public Property MultiJobList As String
        Public Property MultiStoreNumberList As String
        Public Property MultiEntityIDList As String
        Public Property Password As String
        Public Property UserName As String
        Public Property FirstName As String
        Public Property LastName As String
        Public Property PosID As Long
        Public Property PersonID As Long
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
            UseSystemEmployeeIdAsEmployeeNumber = Field(Of Boolean)("UseSystemEmployeeIdAsEmployeeNumber")
            EmployeeNumber = Field(Of String)("EmployeeNumber")
            Country = Field(Of String)("Country")
            PrimaryJob = Field(Of String)("PrimaryJob")
            PrimarySchedulePayScaleType = Field(Of String)("PrimarySchedulePayScaleType")
            MultiJobList = Field(Of String)("MultiJobList")
            MultiStoreNumberList = Field(Of String)("MultiStoreNumberList")
            MultiEntityIDList = Field(Of String)("MultiEntityIDList")
            FirstName = Field(Of String)("FirstName")
            LastName = Field(Of String)("LastName")
            PosID = Field(Of Long)("PosID")
            PersonID = Field(Of Long)("PersonID")
        End Sub

    End Class

End Namespace

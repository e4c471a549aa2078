Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An employee import record: the employee's fields, the stores and jobs it works at, and the security groups to add and remove.</summary>
    Public Class EmployeeImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        Public Property EmployeeNumber As String
        Public Property FirstName As String
        Public Property LastName As String
        Public Property UserName As String
        ''' <summary>
        ''' Held as plain text, exactly as Field returns it.
        ''' </summary>
        Public Property Password As String
        Public Property Country As String
        ''' <summary>
        ''' CountryID and the other ID fields are not set by the constructor below, so each stays 0
        ''' until a caller assigns it.
        ''' </summary>
        Public Property CountryID As Long
        Public Property PrimaryJob As String
        Public Property PrimaryJobID As Long
        Public Property PrimarySchedulePayScaleType As String
        Public Property PrimarySchedulePayScaleTypeID As Long
        Public Property PosID As Long
        Public Property PersonID As Long
        ''' <summary>
        ''' UseSystemEmployeeIdAsEmployeeNumber, AllowBlankPassword and RemoveUnassignedEntities are
        ''' not read from values, so each starts False.
        ''' </summary>
        Public Property UseSystemEmployeeIdAsEmployeeNumber As Boolean
        Public Property EntityID As Long
        Public Property EntityTypeID As Long
        Public Property EmployeeID As Long
        Public Property UserID As Long
        Public Property UserEntityID As Long
        Public Property UserEntityList As EntityUserList
        Public Property OperatorId As Long
        Public Property PrimaryPayRate As Decimal
        Public Property AllowBlankPassword As Boolean
        Public Property RemoveUnassignedEntities As Boolean
        ''' <summary>
        ''' The list properties are created empty by their initializers, which run after MyBase.New
        ''' and before the constructor body, so none is Nothing after construction.
        ''' </summary>
        Public Property MultiStoreNumberList As New List(Of String)
        Public Property MultiEntityIDList As New List(Of Long)
        Public Property MultiJobList As New List(Of EmployeeJob)
        Public Property SecurityGroupList As New List(Of String)
        Public Property SecurityGroupToRemoveList As New List(Of String)

        Public Sub New(ByVal values As IDictionary)
            ' VB requires the base constructor call to come first; every Field call below runs
            ' after it.
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
            EmployeeNumber = Field(Of String)("EmployeeNumber")
            FirstName = Field(Of String)("FirstName")
            LastName = Field(Of String)("LastName")
            UserName = Field(Of String)("UserName")
            Password = Field(Of String)("Password")
            Country = Field(Of String)("Country")
            PrimaryJob = Field(Of String)("PrimaryJob")
            PrimarySchedulePayScaleType = Field(Of String)("PrimarySchedulePayScaleType")
            PosID = Field(Of Long)("PosID")
            PersonID = Field(Of Long)("PersonID")
            ' When Field returns Nothing, the rate becomes Decimal.MinValue rather than 0, which
            ' keeps it apart from a real rate of 0; a value of 12.50 passes through as 12.50.
            PrimaryPayRate = Field(Of Decimal?)("PrimaryPayRate").GetValueOrDefault(Decimal.MinValue)
        End Sub

    End Class

End Namespace

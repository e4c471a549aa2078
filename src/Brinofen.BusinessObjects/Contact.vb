Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class Contact

        Public Property Address1 As String
        Public Property Address2 As String
        Public Property City As String
        Public Property ContactID As Long
        Public Property ContactName As String
        Public Property ContactTypeID As Long
        Public Property Country As String
        Public Property CultureID As Long
        ''' <summary>
        ''' A non-nullable DateTime, so a contact always holds some date here even when it has no
        ''' birth date.
        ''' </summary>
        Public Property DateOfBirth As DateTime
        Public Property Fax As String
        Public Property FirstName As String
        Public Property IDNumber As String
        Public Property IdForModule As String
        Public Property JobTitle As String
        Public Property LastName As String
        ''' <summary>
        ''' The Mail fields hold a postal address that is kept apart from Address1, Address2, City,
        ''' State, PostCode and Country.
        ''' </summary>
        Public Property MailAddress1 As String
        Public Property MailAddress2 As String
        Public Property MailCity As String
        Public Property MailCountry As String
        Public Property MailPostCode As String
        Public Property MailState As String
        Public Property MiddleName As String
        Public Property Mobile As String
        Public Property ModuleCode As String
        ''' <summary>
        ''' Permission is the only property the record constructor does not read, so it stays at its
        ''' default until a caller sets it.
        ''' </summary>
        Public Property Permission As Permission
        Public Property PostCode As String
        Public Property Rank As String
        Public Property RoleCode As String
        Public Property State As String
        Public Property Status As String
        Public Property Telephone As String
        Public Property Title As String
        Public Property UserName As String
        Public Property UserPassword As String
        Public Property User_Email As String
        Public Property ZoneId As Long

        ''' <summary>
        ''' Leaves every property at its default, Permission included, for callers that build a
        ''' contact by hand.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads 35 of the 36 properties from the current row by column name, one ReadField call
        ''' each. Each call names its own column, so these assignments can be reordered without
        ''' changing the result.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            Address1 = ReadField(record, "Address1")
            Address2 = ReadField(record, "Address2")
            City = ReadField(record, "City")
            ContactID = ReadField(record, "ContactID")
            ContactName = ReadField(record, "ContactName")
            ContactTypeID = ReadField(record, "ContactTypeID")
            Country = ReadField(record, "Country")
            CultureID = ReadField(record, "CultureID")
            DateOfBirth = ReadField(record, "DateOfBirth")
            Fax = ReadField(record, "Fax")
            FirstName = ReadField(record, "FirstName")
            IDNumber = ReadField(record, "IDNumber")
            IdForModule = ReadField(record, "IdForModule")
            JobTitle = ReadField(record, "JobTitle")
            LastName = ReadField(record, "LastName")
            MailAddress1 = ReadField(record, "MailAddress1")
            MailAddress2 = ReadField(record, "MailAddress2")
            MailCity = ReadField(record, "MailCity")
            MailCountry = ReadField(record, "MailCountry")
            MailPostCode = ReadField(record, "MailPostCode")
            MailState = ReadField(record, "MailState")
            MiddleName = ReadField(record, "MiddleName")
            Mobile = ReadField(record, "Mobile")
            ModuleCode = ReadField(record, "ModuleCode")
            PostCode = ReadField(record, "PostCode")
            Rank = ReadField(record, "Rank")
            RoleCode = ReadField(record, "RoleCode")
            State = ReadField(record, "State")
            Status = ReadField(record, "Status")
            Telephone = ReadField(record, "Telephone")
            Title = ReadField(record, "Title")
            UserName = ReadField(record, "UserName")
            ' The password column is copied as text along with every other field, so each Contact
            ' built from a row, and each ContactList of them, carries it.
            UserPassword = ReadField(record, "UserPassword")
            User_Email = ReadField(record, "User_Email")
            ' The column is named ZoneId with this casing, while ContactID and ContactTypeID use
            ' an upper-case ID suffix. Keep the casing in step with the query's column names.
            ZoneId = ReadField(record, "ZoneId")
        End Sub
    End Class

End Namespace

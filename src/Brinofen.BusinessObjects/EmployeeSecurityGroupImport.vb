Namespace Global.Brinofen.BusinessObjects

    Public Class EmployeeSecurityGroupImport
        Inherits ImportRecordBase

        Public Property EmployeeNumber As String
        ''' <summary>
        ''' The constructor does not set it, so it stays 0 until a caller fills it in.
        ''' </summary>
        Public Property UserId As Long
        Public Property Action As String
        Public Property SecurityGroup As String
        ''' <summary>
        ''' Action and SecurityGroup are kept as the text given, with no check against any list.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            EmployeeNumber = Field(Of String)("EmployeeNumber")
            Action = Field(Of String)("Action")
            SecurityGroup = Field(Of String)("SecurityGroup")
        End Sub

    End Class

End Namespace

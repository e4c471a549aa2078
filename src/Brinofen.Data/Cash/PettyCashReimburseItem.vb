Namespace Global.Brinofen.Data.Cash

    ''' <summary>A petty cash reimbursement subject as its repository lists it (an id and a name).</summary>
    Public Class PettyCashReimburseSubject
        Public Property Id As Long?
        Public Property Name As String
    End Class

    ''' <summary>A petty cash reimbursement department as its repository lists it (an id and a name).</summary>
    Public Class PettyCashReimburseDepartment
        Public Property Id As Long?
        Public Property Name As String
    End Class

End Namespace

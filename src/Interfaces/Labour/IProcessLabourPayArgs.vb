Namespace Interfaces.Labour
    ''' <summary>
    ''' Has no members, so it only marks the type passed as GetLabourPay's args.
    ''' </summary>
    Public Interface IProcessLabourPayArgs
    End Interface
End Namespace

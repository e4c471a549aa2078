''' <summary>The services over memberships (SubscriptionService's base); none of its own members are called yet.</summary>
Public Class MembershipService
End Class

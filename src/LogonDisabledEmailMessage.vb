' Holds the account-disabled email as enum descriptions. The BodyLine3 and BodyLine4 texts each
' take one {0} value: the user name and the employee number.
Option Strict On
Imports RENVATEC.Utilities

Public Enum LogonDisabledEmailMessage
    <EnumDescription("Your user account has been disabled")> Subject
    <EnumDescription("Your user account has been disabled, due to too many invalid login attempts.")> BodyLine1
    <EnumDescription("Please contact an administrator to re-enable your account.")> BodyLine2
    <EnumDescription("User Name: {0} ")> BodyLine3
    <EnumDescription("Employee Number: {0}  ")> BodyLine4
End Enum

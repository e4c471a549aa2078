' Holds the password-reset email texts. {0} fills both texts, and {1} is the body's temporary
' password.
Option Strict On
Imports RENVATEC.Utilities

Public Enum RestPasswordEmailMessage
    <EnumDescription("Your password for {0} has been reset")> Subject
    <EnumDescription("Your temporary password for {0} is {1}. Please logon using this password and change it to a new password")> Body
End Enum

Imports MMS.Utilities

''' <summary>
''' a list of results to determine if text to be used as a password complies to the 
''' rules for a password 
''' </summary>
Public Enum CheckTextForUserPassword
    <EnumDescription("Text is valid for use as a password")> PasswordTextIsValid = 0
    <EnumDescription("Password cannot be empty")> PasswordTextIsEmpty = 1
    ''' <summary>
    ''' {0} and {1} take the minimum and maximum lengths, so format the description before
    ''' showing it.
    ''' </summary>
    <EnumDescription("Password must be >= {0} and <= {1} characters in length")> PasswordTextBadLength = 2
    ''' <summary>
    ''' Value 4 skips 3; keep the numbers fixed.
    ''' </summary>
    <EnumDescription("Password does not match password rules")> PasswordTextInvalid = 4
End Enum

Imports MMS.Utilities

''' <summary>
''' a list of results that indicates if text to be used as a username complies to the 
''' rules for a username
''' </summary>
Public Enum CheckTextForUsername
    <EnumDescription("Text is valid for use as a username")> UsernameTextIsValid = 0
    <EnumDescription("Username cannot be empty")> UsernameTextIsEmpty = 1
    ''' <summary>
    ''' {0} and {1} take the minimum and maximum lengths, so format the description before
    ''' showing it.
    ''' </summary>
    <EnumDescription("Username must be >= {0} and <= {1} characters in length")> UsernameTextBadLength = 2
    ''' <summary>
    ''' Value 3 here means spaces, unlike the password enum, so the codes are not shared.
    ''' </summary>
    <EnumDescription("Username cannot contain spaces")> UsernameTextContainsSpaces = 3
End Enum

' Holds the validation messages raised when importing enterprise order records, each as a
' composite format template whose {0} is the import record number and whose later slots hold
' vendor, store, item code or date values.
Imports MMS.Utilities

''' <summary>
''' a list of validation messages used for an enterprise order in order entry's
''' work center 
''' </summary>
Public Enum EnterpriseOrderValidationMessages
    ''' <summary>
    ''' Numbering starts at 1, so zero matches no named member.
    ''' </summary>
    <EnumDescription("Import Record #{0}: No such vendor {1}")> VendorNotExist = 1
    <EnumDescription("Import Record #{0}: Store does not exist or is closed for store number {1} ")> StoreNotExistOrClosed = 2
    <EnumDescription("Import Record #{0}: Item code '{1}' does not exist")> ItemCodeNotExist = 3
    <EnumDescription("Import Record #{0}: Cannot place multi order items in enterprise order (Item code {1})")> CannotPlaceMultiOrderItems = 4
    <EnumDescription("Import Record #{0}: Vendor {1} has more than one price for item code {2} ")> MoreThanOnePricePerItem = 5
    <EnumDescription("Import Record #{0}: Store does not exist: {1}")> StoreNotExist = 6
    <EnumDescription("Import Record #{0}: Vendor {1} does not supply item code {2} to store {3}")> ItemCodeNotSupplied = 7
    <EnumDescription("Import Record #{0}: Item code {1} is not set to in use at store {2}")> ItemCodeNotInUse = 8
    ''' <summary>
    ''' The {1:d} and {2:d} slots expect date arguments and render them in short date form.
    ''' </summary>
    <EnumDescription("Import Record #{0}: The Order date '{1:d}' is earlier than the current day '{2:d}' for store {3}")> OrderDateEarlierThanCurrentDate = 9
    <EnumDescription("Import Record #{0}: The Delivery date '{1:d}' is earlier than the current day '{2:d}' for store {3}")> DeliveryDateEarlierThanCurrentDate = 10
End Enum

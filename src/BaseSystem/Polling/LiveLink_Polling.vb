Namespace BaseSystem.Polling
''' <summary>
''' Values run from 0 to 3 in declaration order.
''' </summary>
Public Enum SessionServiceType
    'LiveLink Service
    LiveLink = 0
    'Server Manager Service
    ServerManager
    'Loyalty Host Service
    LoyaltyHost
    'StoreManager Service
    StoreManager
End Enum

Public Enum SessionMessage
    msg_Config
    msg_WMI
    msg_SQL
    msg_Information
    msg_Warning
    msg_Error
End Enum

''' <summary>
''' Starts at 1, so 0 is not a defined status.
''' </summary>
Public Enum RetrieveMessageStatus
    Success = 1
    InvalidMessageFormat = 2
    NotSuccessful = 3
End Enum

''' <summary>
''' Success is 0 and the rest follow in order, so inserting a code shifts every later value.
''' </summary>
Public Enum LiveLinkResponseCode
    Success = 0
    UnknownError
    DataError
    InvalidConfiguration
    AwaitingActivation
    LeaseExpired
    LeaseRejected
    ChangeConfigsInMemory
    ChangeConfigsPermanent
    DatabaseUpdate
    DataErrorFlagRecords
    DataErrorInvalidStore
    GetConfiguration
    Backoff
    Offline
    GetStatus
    NewVersion
    POSCommand
    POSCommandData
    Restart
    DownloadFile
    Execute
    DatabaseQuery
    RetrieveProjectionInfo
    RetrieveFile
    RetrieveOfflineCashupInfo
End Enum

''' <summary>
''' Unsynced is 0, and the others follow in order.
''' </summary>
Public Enum LiveLinkTransactionResponseCode
    ' This is an empty string - no information available.
    ' LiveLink is not in sync with Brinofen - all POS-events received cannot be
    ' synced to Brinofen.
    Unsynced = 0

    ' LiveLink is in sync with Brinofen.  Must always indicate all products,
    ' the entire order header, and order events.
    Sync

    ' LiveLink may optionally include new records in the DataError channel
    ' to inform Brinofen of a data error.
    DataError

    ' Unacceptable data for current store: other tasks should add an
    ' entry to LiveLink_DataError to indicate which elements are
    ' unacceptable.
    WrongEntity
End Enum
End Namespace

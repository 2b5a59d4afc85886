' Defines three enumerations with explicit numeric values for a time-server reply: leap-second
' warning, association mode and stratum level.
Imports System.Net.Sockets

Public Enum _LeapIndicator
    NoWarning = 0
    LastMinute61 = 1
    LastMinute59 = 2
    Alarm = 3
End Enum

Public Enum _Mode
    SymmetricActive = 0
    SymmetricPassive = 1
    Client = 2
    Server = 3
    Broadcast = 4
    Unknown = 5
End Enum

Public Enum _Stratum
    Unspecified = 0
    PrimaryReference = 1
    SecondaryReference = 2
    Reserved = 3
End Enum

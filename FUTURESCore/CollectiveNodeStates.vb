' Enumerates collective node states as fixed integer codes from 0 to 5.
Option Explicit On
Option Strict On


Public Enum CollectiveNodeStates
    NotInitialized = 0
    MixedState = 1
    AllDisabled = 2
    AllEnabled = 3
    cns_Error = 4
    Dependent = 5
End Enum

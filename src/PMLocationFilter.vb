' Byte-sized choice of three filter settings, where zero is Off.
Option Strict On

Public Enum PMLocationFilter As Byte
    [Off] = 0
    Selection = 1
    Groups = 2
End Enum

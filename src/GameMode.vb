' Names four game modes, backed by the integers 211 through 214.
Option Strict On

Public Enum GameMode As Integer
    Setup = 211
    Play = 212
    Solved = 213
    Loading = 214
End Enum

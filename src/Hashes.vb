''' <summary>
''' Builds, once, a shared table of 512 Hash objects, one per 9-bit pattern, together with
''' single-bit masks and their 9-bit complements. Initialize runs Numbers.Initialize first. It then
''' links each of the nine Numbers items to its single-bit Hash, None to pattern 0 and All to
''' pattern &amp;H1FF.
''' </summary>
Public Class Hashes
    Public Const UpperBound As Integer = 8
    Public Const Maximum As Integer = &H1FF
    Public Shared IndexMaskOn(8) As Integer
    Public Shared IndexMaskOff(8) As Integer
    Public Shared Item(Maximum) As Hash
    Public Shared MinItem As Hash
    Public Shared MaxItem As Hash
    Private Shared IsInitialized As Boolean = False

    Public Shared Sub Initialize()
        If IsInitialized Then Exit Sub
        Numbers.Initialize()
        For i As Integer = 0 To 8
            IndexMaskOn(i) = &H1 << i
            ' For i = 3 the masks are 8 and 511 - 8 = 503.
            IndexMaskOff(i) = Maximum - IndexMaskOn(i)
        Next i
        For i As Integer = 0 To Maximum
            Item(i) = New Hash(i)
        Next i
        For i As Integer = 0 To 8
            Numbers.Item(i).Hash = Item(Hashes.IndexMaskOn(i))
        Next i
        MinItem = Item(0)
        MaxItem = Item(Maximum)
        Numbers.None.Hash = MinItem
        Numbers.All.Hash = MaxItem
        IsInitialized = True
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

End Class

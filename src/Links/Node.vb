' Shared link fields for headers and candidate nodes: vertical links, owning column, owning
' candidate and three peer nodes.
Namespace Links
Public MustInherit Class Node
    Public Up As Node
    Public Down As Node
    Public IsHeader As Boolean
    Public IsDetail As Boolean

    Public Column As Header

    Public Owner As Candidate

    Public PeerNode1 As CandidateNode

    Public PeerNode2 As CandidateNode

    Public PeerNode3 As CandidateNode

End Class
End Namespace

' Eliminates a whole cluster when two of its own members can see each other in 3D. Performed scans
' clusters that have an opposite and compares each pair of members once. On the first visible pair
' it logs the step, highlights the opposite cluster's members as group A and calls EliminateAll on
' the cluster holding the pair. It then returns, so one cluster at most is removed per call.
Namespace Tricks
Public NotInheritable Class MedusaWrap
	Inherits Trick
	Public Sub New(ByVal g As Grid, ByVal n As Integer)
		MyBase.New(g, n, "Medusa Wrap", "MW", 320, False, 3)
		Me.Description = "A cluster of bivalue/bilocation candidates contains an inconsistency for one of the parities."
		Me.IsElimination = True
		Me.IsSingleDigit = False
		Me.SearchBreak = True
	End Sub

	Protected Overrides Function Performed() As Boolean
		For Each cl As Cluster In Me.Grid.Clusters
			' Clusters without an opposite are skipped before any pair is compared.
			If Not cl.HasOpposite Then Continue For
			For i As Integer = 0 To cl.Members.Count - 2
				Dim tgt As Candidate = cl.Members(i)
				' Starting j at i + 1 compares each unordered pair once, so n members give
				' n(n-1)/2 checks; 4 members give 6.
				For j As Integer = i + 1 To cl.Members.Count - 1
					Dim c As Candidate = cl.Members(j)
					If c.CanSee3D(tgt) Then
						Me.Grid.Rounds.Current.SetTrick(Me, New LogItem, True)
						For Each cd As Candidate In cl.Opposite.Members
							Me.Grid.Rounds.Current.Highlights.AddGroupA(cd)
						Next
						cl.EliminateAll()
						Return True
					End If
				Next
			Next
		Next
		Return False
	End Function

	Private NotInheritable Class LogItem
		Inherits LogEntry
		''' <summary>
		''' LogItem holds no state, and both of its texts are fixed.
		''' </summary>
		Public Sub New()
		End Sub
		Public Overrides ReadOnly Property Description() As String
			Get
				Return "3D Medusa Coloring was applied to all bivalue/bilocation candidates. A cluster was formed with alternating colors. One of these colors appeared twice in the same House or Cell. All candidates with this color can be eliminated."
			End Get
		End Property
		Public Overrides ReadOnly Property Text() As String
			Get
				Return "3D Medusa Coloring. Same color found twice in a single constraint."
			End Get
		End Property
	End Class
End Class
End Namespace

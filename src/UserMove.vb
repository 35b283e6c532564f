''' <summary>
''' A move is a list of effects run in the order they were added. Defined stays False until the
''' first Execute.
''' </summary>
Public Class UserMove

    ' --------------------------------------------------------------------------------------------------------------

    Public Effects As New ArrayList

    ' The move is initally NOT DEFINED

    Public Defined As Boolean = False

    ' --------------------------------------------------------------------------------------------------------------
    ' The commands that can be added
    ' --------------------------------------------------------------------------------------------------------------

    Public Enum EffectType
        Placement   ' All candidates in PEERS must be cleared
        Clearance   ' All candidates in PEERS must be set
        EraseMark   ' Erase markup
        WriteMark   ' Write markup
    End Enum

    Public Sub AddPlacement(ByVal ce As Cell, ByVal nbr As Number, ByVal st As CellStatus)

        ' Placing over a filled cell first records a Clearance that holds the old value and
        ' status, so Undo can put them back.
        If ce.Status <> CellStatus.Empty Then
            Effects.Add(New Effect(Me, ce.Candidates(ce.Contains.Index), EffectType.Clearance, ce.Status))
        End If
        Effects.Add(New Effect(Me, ce.Candidates(nbr.Index), EffectType.Placement, st))

    End Sub
    Public Sub AddClearance(ByVal ce As Cell)

        If ce.Status <> CellStatus.Empty Then
            Effects.Add(New Effect(Me, ce.Candidates(ce.Contains.Index), EffectType.Clearance, ce.Status))
        End If

    End Sub
    Public Sub AddEraseMark(ByVal cd As Candidate)
        Effects.Add(New Effect(Me, cd, EffectType.EraseMark, CellStatus.Empty))
    End Sub
    Public Sub AddWriteMark(ByVal cd As Candidate)
        Effects.Add(New Effect(Me, cd, EffectType.WriteMark, CellStatus.Empty))
    End Sub
    ''' <summary>
    ''' The decision to erase or write is made when the move is built. Re-executing the move repeats
    ''' the same action instead of flipping the mark again.
    ''' </summary>
    Public Sub AddToggleMark(ByVal cd As Candidate)

        ' Make the right command

        If cd.Cell.MarkupHash.Contains(cd.Index) Then
            Effects.Add(New Effect(Me, cd, EffectType.EraseMark, CellStatus.Empty))
        Else
            Effects.Add(New Effect(Me, cd, EffectType.WriteMark, CellStatus.Empty))
        End If

    End Sub
    Public Sub Execute()

        For j As Integer = 0 To Effects.Count - 1
            DirectCast(Effects(j), Effect).Execute()
        Next
        ' After this, Execute passes Nothing instead of the move to the cell calls, so only the
        ' first run hands the move to the cells.
        Me.Defined = True

    End Sub
    ''' <summary>
    ''' Digits are undone last to first, so an overwrite clears the new digit before the old one
    ''' returns; marks follow once the digits are back, when the peers allow them again.
    ''' </summary>
    Public Sub Undo()

        For j As Integer = Effects.Count - 1 To 0 Step -1
            Dim ef As Effect = DirectCast(Effects(j), Effect)
            If ef.Type = EffectType.Placement Or ef.Type = EffectType.Clearance Then ef.Undo()
        Next
        For j As Integer = Effects.Count - 1 To 0 Step -1
            Dim ef As Effect = DirectCast(Effects(j), Effect)
            If ef.Type = EffectType.EraseMark Or ef.Type = EffectType.WriteMark Then ef.Undo()
        Next

    End Sub

    ' --------------------------------------------------------------------------------------------------------------
    ' A basic move element
    ' --------------------------------------------------------------------------------------------------------------

    Public Class Effect
        Public Move As UserMove
        Public Candidate As Candidate
        Public Type As EffectType
        Public Status As CellStatus
        Public Sub New(ByVal um As UserMove, ByVal cd As Candidate, ByVal tp As EffectType, ByVal st As CellStatus)
            Me.Move = um
            Me.Candidate = cd
            Me.Type = tp
            Me.Status = st
        End Sub
        Public Sub Execute()
            Select Case Type
                Case EffectType.Placement ' All candidates in PEERS must be cleared
                    If Move.Defined Then
                        Candidate.Cell.SetValue(Candidate.Number, Status, Nothing) ' Cells will not have to be set in UserMove type
                    Else
                        Candidate.Cell.SetValue(Candidate.Number, Status, Move)
                    End If
                Case EffectType.EraseMark
                    ' Marks are toggled only when they are not already in the wanted state, so
                    ' running an effect twice leaves the same result.
                    If Candidate.Cell.MarkupHash.Contains(Candidate.Index) Then Candidate.ToggleMarker()
                Case EffectType.Clearance
                    If Move.Defined Then
                        Candidate.Cell.ClearValue(Nothing) ' Cells will not have to be set in UserMove type
                    Else
                        Candidate.Cell.ClearValue(Move)
                    End If
                Case EffectType.WriteMark
                    If Candidate.Cell.MarkupHash.Contains(Candidate.Index) = False Then Candidate.ToggleMarker()
            End Select
        End Sub
        Public Sub Undo()
            Select Case Type
                Case EffectType.Clearance
                    ' Undo never passes the move on, and a Clearance restores the status it saved.
                    Candidate.Cell.SetValue(Candidate.Number, Status, Nothing)
                Case EffectType.WriteMark
                    If Candidate.Cell.MarkupHash.Contains(Candidate.Index) Then Candidate.ToggleMarker()
                Case EffectType.Placement
                    Candidate.Cell.ClearValue(Nothing)
                Case EffectType.EraseMark
                    If Candidate.Cell.MarkupHash.Contains(Candidate.Index) = False Then Candidate.ToggleMarker()
            End Select
        End Sub
    End Class

End Class

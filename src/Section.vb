''' <summary>
''' Holds nine ValuePinCount entries for one named, indexed section; Clear zeroes all nine. The
''' nested Backup copies the nine counts out with Save and writes them back with Restore, so a
''' caller can roll a section back after changing it.
''' </summary>
Public Class Section

#Region "Declarations"

    Public Index As Integer

    Public Name As String

    Public ValuePinCount(8) As Integer

#End Region

#Region "Construction"

    Public Sub New(ByVal index As Integer, ByVal name As String)
        Me.Index = index
        Me.Name = name
    End Sub

#End Region

#Region "Methods"

    Public Sub Clear()
        For I As Integer = 0 To 8 : Me.ValuePinCount(I) = 0 : Next
    End Sub

#End Region

#Region "Backup"

    Public Class Backup

#Region "Declarations"

        Private ValuePinCount(8) As Integer

#End Region

#Region "Instance Methods"

        Public Sub Save(ByVal Source As Section)
            For I As Integer = 0 To 8 : Me.ValuePinCount(I) = Source.ValuePinCount(I) : Next
        End Sub

        Public Sub Restore(ByVal Source As Section)
            For I As Integer = 0 To 8 : Source.ValuePinCount(I) = Me.ValuePinCount(I) : Next
        End Sub

#End Region

    End Class

#End Region

End Class

' Header for one unit's column. Its horizontal band is chosen by whether its house is a row, a
' column or a box, then offset by the house index. Its vertical position follows the unit index.
Namespace Links
Public Class UnitHeader
    Inherits Header

    Public Unit As Unit

    Public Sub New(ByVal unit As Unit)

        MyBase.New(unit.Grid)
        Me.Unit = unit

        Select Case unit.House.Type
            Case HouseType.Row : Me.X = Dimensions.DlxBW + Dimensions.DlxSW + unit.House.Index * Dimensions.DlxCW
            Case HouseType.Column : Me.X = Dimensions.DlxBW * 2 + Dimensions.DlxSW + unit.House.Index * Dimensions.DlxCW
            Case HouseType.Box : Me.X = Dimensions.DlxBW * 3 + Dimensions.DlxSW + unit.House.Index * Dimensions.DlxCW
        End Select

        Me.Y = Dimensions.DlxHH + unit.Index * Dimensions.DlxCH
        Me.Name = unit.House.Number.ToString

    End Sub

End Class
End Namespace

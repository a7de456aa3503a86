' 以下の２つは Imports されるだけで、中のものは使われていない
' （KaimeAddForm.LayoutAndButtons.vb: Imports BoatRaceCom.CommonConst、BoatRaceCardForm.RaceCardGrids.vb: Imports BoatRaceCom.Boatrace）

Public NotInheritable Class CommonConst
    Private Sub New()
    End Sub
End Class

Public NotInheritable Class Boatrace
    Private Sub New()
    End Sub
End Class

Partial Class BoatRaceCardForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents C1FlexGridType1OddsHyo As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1FlexGridKaimeHyo As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents C1FlexGridKaimeHyoTotal As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents LblAlertMsg As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSplitButtonEnd As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents C1FlexGridHaraimodoshi As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents BtnKaimeTenso As System.Windows.Forms.Button
    Friend WithEvents BtnKaimeAdd As System.Windows.Forms.Button
    Friend WithEvents BtnShikinhaibun As System.Windows.Forms.Button
    Friend WithEvents BtnSaishin As System.Windows.Forms.Button
    Friend WithEvents BtnShushi As System.Windows.Forms.Button
    Friend WithEvents BtnTohyo As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents BtnLive As System.Windows.Forms.Button
    Friend WithEvents BtnBRChokuzen As System.Windows.Forms.Button
    Friend WithEvents BtnBRRaceCard As System.Windows.Forms.Button
    Friend WithEvents BtnKaimeHyoClear As System.Windows.Forms.Button
    Friend WithEvents BtnAllOn As System.Windows.Forms.Button
    Friend WithEvents BtnAllOff As System.Windows.Forms.Button
    Friend WithEvents BtnZandaka As System.Windows.Forms.Button
    Friend WithEvents BtnSeisan As System.Windows.Forms.Button
    Friend WithEvents BtnNyukin As System.Windows.Forms.Button
    Friend WithEvents BtnLoginSet As System.Windows.Forms.Button
    Friend WithEvents BtnOddsAdjustmentPercentage As System.Windows.Forms.Button
    Friend WithEvents BtnNextRace As System.Windows.Forms.Button
    Friend WithEvents BtnBeforeRace As System.Windows.Forms.Button
    Friend WithEvents C1FlexGridCP As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents BtnIndex1Set As System.Windows.Forms.Button
    Friend WithEvents BtnIndex2Set As System.Windows.Forms.Button
    Friend WithEvents BtnIndex3Set As System.Windows.Forms.Button
    Friend WithEvents BtnSeriesTokutenRitsu As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents BtnRaceSelect As System.Windows.Forms.Button
    Friend WithEvents LblTime As System.Windows.Forms.Label
    Friend WithEvents C1FlexGridSelectOddsKachishiki As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents BtnVRePlay As System.Windows.Forms.Button
    Friend WithEvents C1FlexGridRaceInfo1 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents BtnTRePlay As System.Windows.Forms.Button
    Friend WithEvents BtnKaijyoHaraimodoshi As System.Windows.Forms.Button
    Friend WithEvents C1FlexGridRaceCard3 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1DockingTabPage2 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
End Class

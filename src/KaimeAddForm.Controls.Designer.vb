Partial Class KaimeAddForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents BtnKaimeClear As System.Windows.Forms.Button
    Public WithEvents FraBox As System.Windows.Forms.GroupBox
    Friend WithEvents BtnBoxTenkai3RT As System.Windows.Forms.Button
    Friend WithEvents BtnBoxTenkai2RT As System.Windows.Forms.Button
    Friend WithEvents ChkBoxShaNo6 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBoxShaNo5 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBoxShaNo4 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBoxShaNo3 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBoxShaNo2 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBoxShaNo1 As System.Windows.Forms.CheckBox
    Public WithEvents FraChakuJyunShiteiBox As System.Windows.Forms.GroupBox
    Friend WithEvents BtnF1Tenkai3RT As System.Windows.Forms.Button
    Friend WithEvents ChkF1Chaku1ShaNo6 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF1Chaku1ShaNo5 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF1Chaku1ShaNo4 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF1Chaku1ShaNo3 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF1Chaku1ShaNo2 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF1Chaku1ShaNo1 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF1Chaku3ShaNo6 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF1Chaku3ShaNo5 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF1Chaku3ShaNo4 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF1Chaku3ShaNo3 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF1Chaku3ShaNo2 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF1Chaku3ShaNo1 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF1Chaku2ShaNo6 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF1Chaku2ShaNo5 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF1Chaku2ShaNo4 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF1Chaku2ShaNo3 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF1Chaku2ShaNo2 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF1Chaku2ShaNo1 As System.Windows.Forms.CheckBox
    Friend WithEvents BtnF1Tenkai2RT As System.Windows.Forms.Button
    Friend WithEvents LblF1Chaku3 As System.Windows.Forms.Label
    Friend WithEvents LblF1Chaku2 As System.Windows.Forms.Label
    Friend WithEvents LblF1Chaku1 As System.Windows.Forms.Label
    Friend WithEvents BtnF1Tenkai3RF As System.Windows.Forms.Button
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnF2Tenkai3RF As System.Windows.Forms.Button
    Friend WithEvents LblF2Chaku2 As System.Windows.Forms.Label
    Friend WithEvents LblF2Chaku1 As System.Windows.Forms.Label
    Friend WithEvents ChkF2Chaku2ShaNo6 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF2Chaku2ShaNo5 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF2Chaku2ShaNo4 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF2Chaku2ShaNo3 As System.Windows.Forms.CheckBox
End Class

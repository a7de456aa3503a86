Imports BoatRaceCom
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class KaimeAddForm
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer


    ''' <summary>
    ''' Each control field is declared WithEvents, so any method in this class with a matching
    ''' Handles clause is wired to that control's events, and assigning a new control to the field
    ''' moves those handlers to it; Friend lets other code in the same assembly reach each control
    ''' directly.
    ''' </summary>
    Friend WithEvents ChkF2Chaku2ShaNo2 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF2Chaku2ShaNo1 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The ChkF2Chaku1ShaNo check boxes, numbered 1 through 6, form one group, as do the
    ''' ChkNagashi1ShaNo and ChkNagashi2ShaNo fields below; each is a separate field, so code that
    ''' reads a group must name each box.
    ''' </summary>
    Friend WithEvents ChkF2Chaku1ShaNo6 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF2Chaku1ShaNo5 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF2Chaku1ShaNo4 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF2Chaku1ShaNo3 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF2Chaku1ShaNo2 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkF2Chaku1ShaNo1 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' This combo box and its three labels sit beside the NumericUpDownNinki pair, one of several
    ''' blocks that each pair a combo box with labels and numeric inputs.
    ''' </summary>
    Friend WithEvents cboNinkiKakeshiki As System.Windows.Forms.ComboBox
    Friend WithEvents LblNinki3 As System.Windows.Forms.Label
    Friend WithEvents LblNinki1 As System.Windows.Forms.Label
    Friend WithEvents LblNinki2 As System.Windows.Forms.Label
    Friend WithEvents cboOddsHaniKakeshiki As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' The Value of a NumericUpDown is a Decimal, so code comparing these inputs with Integer or
    ''' Double values must convert them.
    ''' </summary>
    Friend WithEvents NumericUpDownNinkiNinkiF As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownNinkiNinkiT As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownOddsHaniOddsT As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownOddsHaniOddsF As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblOddsHani3 As System.Windows.Forms.Label
    Friend WithEvents LblOddsHani1 As System.Windows.Forms.Label
    Friend WithEvents LblOddsHani2 As System.Windows.Forms.Label
    Friend WithEvents cboOddsBorderKaimeKakeshiki As System.Windows.Forms.ComboBox
    Friend WithEvents LblOddsBorder3 As System.Windows.Forms.Label
    Friend WithEvents LblOddsBorder2 As System.Windows.Forms.Label
    Friend WithEvents LblOddsBorder1 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownOddsBorderTensu As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownOddsBorderOdds As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' Each input block has its own button ending in Tenkai, and each Nagashi group has two, ending
    ''' in 2RT and 3RT.
    ''' </summary>
    Friend WithEvents BtnNinkiTenkai As System.Windows.Forms.Button
    Friend WithEvents BtnOddsHaniTenkai As System.Windows.Forms.Button
    Friend WithEvents BtnOddsBorderTenkai As System.Windows.Forms.Button
    Friend WithEvents BtnNagashi1Tenkai3RT As System.Windows.Forms.Button
    Friend WithEvents BtnNagashi1Tenkai2RT As System.Windows.Forms.Button
    Friend WithEvents ChkNagashi1ShaNo6 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkNagashi1ShaNo5 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkNagashi1ShaNo4 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkNagashi1ShaNo3 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkNagashi1ShaNo2 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkNagashi1ShaNo1 As System.Windows.Forms.CheckBox
    Friend WithEvents BtnNagashi2Tenkai3RT As System.Windows.Forms.Button
    Friend WithEvents BtnNagashi2Tenkai2RT As System.Windows.Forms.Button
    Friend WithEvents ChkNagashi2ShaNo6 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkNagashi2ShaNo5 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkNagashi2ShaNo4 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkNagashi2ShaNo3 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkNagashi2ShaNo2 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkNagashi2ShaNo1 As System.Windows.Forms.CheckBox



    ''' <summary>
    ''' Declared without bounds, this array is Nothing until it is assigned. Code that reads its
    ''' Length or elements must check for Nothing first.
    ''' </summary>
    Private _Addkaime() As KaimeCom.KaimeStruct
    ''' <summary>
    ''' This string and the two below start as Nothing until they are assigned.
    ''' </summary>
    Private _Kaisaibi As String
    ''' <summary>
    ''' In Visual Basic, concatenating or comparing these with "" treats Nothing as an empty string,
    ''' but calling a String method on them before assignment throws a NullReferenceException.
    ''' </summary>
    Private _KaijyoNo As String
    Private _RaceNo As String

End Class

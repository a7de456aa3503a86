' Declares, as a designer-generated partial form class, the grid and docking-tab controls, the
' disposal of the designer component container, and private state fields typed from the
' BoatRaceCom and BoatRaceDataAccess libraries.
Imports BoatRaceCom
Imports C1.Win
Imports Kcommon
Imports BoatCommander2.BoatRaceCardControl
Imports BoatCommander2.BoatRaceCardForm
Imports System.Drawing.Drawing2D
Imports System.Diagnostics

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class BoatRaceCardForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The component container is disposed only on an explicit Dispose call; when Disposing is
        ' False, other managed objects must not be touched.
        If Disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        ' The base call runs in every case, so the form's own cleanup happens even when no
        ' component container was created.
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents C1FlexGridRaceCard1 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1FlexGridRaceCard2 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1DockingTab1 As C1.Win.C1Command.C1DockingTab
    Friend WithEvents C1FlexGridKishuRitsuBubseki3 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1FlexGridKishuRitsuBubseki2 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1FlexGridKishuRitsuBubseki1 As C1.Win.C1FlexGrid.C1FlexGrid

    ''' <summary>
    ''' Shared, so these three form references are held once for the whole class and are seen by
    ''' every BoatRaceCardForm instance.
    ''' </summary>
    Private Shared _ZandakaFormInstance As ZandakaForm
    Private Shared _NyukinFormInstance As NyukinForm
    Private Shared _SeisanFormInstance As SeisanForm
    Private _NowNow As DateTime
    Private _NnowYyyyMMddHHmmss As String
    Private _TimeAlertDiff As Int64
    Private _IndexNumberSetInfo As OriginalIndexNumberSetForm.IndexNumberSetInfoStruct()
    Private _Denwashimekiri As String
    Private _DenwaShimekiriDateTime As DateTime
    Private _ShussoTime As String
    Private _ShussoDateTime As Date
    Private _Odds As BoatRaceCom.OddsCom.OddsStruct()
    Private _Kaime As BoatRaceCom.KaimeCom.KaimeStruct()
    Private _Kaisaibi As String
    Private _KaijyoNo As String
    Private _RaceNo As String
    Private _RaceName As String
    Private _Nichime As Integer
    Private _NichimeMoji As String
    Private _Grade As String
    Private _Title As String
    Private _CpInfo As BoatRaceDataAccess.ComputerizedPredictionInfoStruct
    Private _ShussoHyo As BoatRaceDataAccess.ShussoHyoStruct()


    Private _DeadLineVoice1 As String
    Private _DeadLineVoice2 As String

End Class

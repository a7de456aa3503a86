' Edits and stores one of several user-defined scoring setups, each a set of point tables kept as
' string values under its own current-user registry key. The constructor picks the key from the
' setup number. Load lays out seven C1FlexGrid tables, then fills them from that key through
' GetReg. OK writes every cell back through SaveReg and Cancel leaves the registry untouched.
' GetEnvSetReg reads the same value names for every setup into decimal structures without touching
' the grids, so other code can use the stored settings without showing the dialog.
Option Strict On
Option Explicit On

''' <summary>
''' Value names are shared three ways. GetReg reads them into grid cells, SaveReg writes them from
''' the same cells, and GetEnvSetReg reads them as decimals. Renaming a value or moving a cell in
''' one place without the other two silently splits the stored settings.
''' </summary>
Friend Class OriginalIndexNumberSetForm

    ''' <summary>
    ''' Upper bound of the setup numbers that GetEnvSetReg walks, from 1 to this value. The array it
    ''' returns is sized from it, so raising it adds entries and registry keys in step.
    ''' </summary>
    Public INDEXNUMBER_MAX As Integer = 3

    ''' <summary>
    ''' Parent registry key. Each setup lives in a subkey named "Index" plus its number.
    ''' </summary>
    Private REG_SETTINGS_ORIGINAL_INDEXNUMBERSETKEY As String = "OriginalIndexNumberSet"
    ''' <summary>
    ''' Full key for the setup this dialog edits, built once in the constructor. GetReg and SaveReg
    ''' both use it.
    ''' </summary>
    Private _SettingKey As String
    ''' <summary>
    ''' Setup number passed to the constructor. It picks the registry subkey and is also shown in
    ''' the window caption.
    ''' </summary>
    Private _IndexKbnNo As Integer
    ''' <summary>
    ''' Row labels for the rank-point table. Element 0 is a blank placeholder so that elements count
    ''' from 1. UBound (18 here) sets the number of data rows and the numbers in the
    ''' "JyuniPoint_&lt;i&gt;_..." value names. Element i is shown on grid row i + 1, below the
    ''' title row and the header row.
    ''' </summary>
    Private _JyuniPointTitle() As String = {"", "平均ST", "能力指数", "全国勝率", "全国２連率", "全国３連率", "当地勝率", "当地２連率", "当地３連率", "モーター２連率", "モーター３連率", "ボート２連率", "ボート３連率", "今節得点率", "展示タイム", "展示ST", "展示周回タイム", "展示周足タイム", "展示直線タイム"}

#Region " 構造体 "
    ''' <summary>
    ''' Decimal form of one setup as returned by GetEnvSetReg. Its arrays are created only by the
    ''' ReDim statements there, so a default instance has them as Nothing.
    ''' </summary>
    Public Structure IndexNumberSetInfoStruct
        ''' <summary>
        ''' Rank points indexed as (element 1..18, rank 1..6). Index 0 in both dimensions is never
        ''' filled. The bound 18 in GetEnvSetReg has to match UBound(_JyuniPointTitle), or the read
        ''' loop runs past the array.
        ''' </summary>
        Dim jyuniPoint(,) As Decimal
        ''' <summary>
        ''' One multiplier coefficient per element, 1..18. It defaults to 1 rather than 0 when the
        ''' registry value is absent.
        ''' </summary>
        Dim keisu() As Decimal
        ''' <summary>
        ''' Added points per boat number, indexed 1..6. Element 0 is unused.
        ''' </summary>
        Dim teibanPoint() As Decimal
        ''' <summary>
        ''' Single values for the four class rows, two sex rows and the four F/L rows of the smaller
        ''' grids. Each defaults to 0.
        ''' </summary>
        Dim kyubetsuA1Point As Decimal
        Dim kyubetsuA2Point As Decimal
        Dim kyubetsuB1Point As Decimal
        Dim kyubetsuB2Point As Decimal
        Dim sex1Point As Decimal
        Dim sex2Point As Decimal
        Dim flying1Point As Decimal
        Dim flying2Point As Decimal
        Dim late1Point As Decimal
        Dim late2Point As Decimal
        ''' <summary>
        ''' Added points per exhibition entry course, indexed 1..6, filled like teibanPoint.
        ''' </summary>
        Dim tenjiShinnyuCoursePoint() As Decimal
    End Structure
#End Region
    ''' <summary>
    ''' Takes the setup number to edit. No grid or registry work happens here; that waits for Load.
    ''' </summary>
    Public Sub New(ByVal pIndexKbnNo As Integer)
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _IndexKbnNo = pIndexKbnNo

        ' For example, pIndexKbnNo = 2 gives "OriginalIndexNumberSet\Index2".
        _SettingKey = REG_SETTINGS_ORIGINAL_INDEXNUMBERSETKEY & "\" & "Index" & _IndexKbnNo
    End Sub

    ''' <summary>
    ''' Order matters in this handler. The grid styles are set up first. The Clear methods then
    ''' build the grids, and each one positions itself from the size of a grid built before it. Only
    ''' after that does GetReg fill the values.
    ''' </summary>
    Private Sub OriginalIndexNumberSetForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        '=========================================================================
        'メソッド名    :OriginalIndexNumberSetForm_Load
        '
        'メソッドの説明:ロード
        '=========================================================================
        Me.Icon = My.Resources.SoftIcon                                    'アイコンを設定
        ' The caption embeds the setup number, for example "独自指数2設定" for setup 2.
        Me.Text = "独自指数" & _IndexKbnNo & "設定"

        ' A small borderless window without a control box, shown as a busy notice while the grids
        ' are built and loaded. Leaving the Using block disposes it, which also removes it from
        ' the screen.
        Using _WaitForm As New Form
            _WaitForm.StartPosition = FormStartPosition.CenterScreen
            _WaitForm.Height = 75                                           'フォーム高さ
            _WaitForm.Width = 350                                           'フォーム幅
            _WaitForm.ShowIcon = True                                       'アイコン表示
            _WaitForm.Icon = My.Resources.SoftIcon                          'アイコン設定
            _WaitForm.ControlBox = False                                    'コントロール ボックスを表示するかどうか()
            _WaitForm.ShowInTaskbar = False                                 'タスクバーに表示するかどうか()
            _WaitForm.FormBorderStyle = FormBorderStyle.FixedSingle         'フォームの境界線の種類()
            '----- ラベル -----
            Dim _LblMsg As New Label
            _LblMsg.Name = "LblMsg"
            _LblMsg.Text = ""
            _LblMsg.TextAlign = ContentAlignment.MiddleCenter
            _LblMsg.Location = New Point(20, 20)
            _LblMsg.AutoSize = True
            _LblMsg.TextAlign = ContentAlignment.MiddleLeft
            _LblMsg.Font = New Font("ＭＳ ゴシック", 11, FontStyle.Regular)
            _LblMsg.ForeColor = Color.Black
            _WaitForm.Controls.Add(_LblMsg)
            ' Shown modeless with this form as owner, so the code below keeps running. Refresh
            ' paints the message at once, because the remaining work runs on the UI thread without
            ' pumping messages.
            _WaitForm.Show(Me)
            _LblMsg.Text = "設定の読み込み中です・・・"
            _LblMsg.Refresh()

            'フレックスグリッドをマスタページに合わせてセットアップ
            FlexGridCom.SetFlexGridCellStyle(C1FlexGridJyuniPoint)
            ' Each of the seven grids gets the shared cell-style setup before the Clear methods
            ' apply the named styles "TitleMain", "Title" and "Input.Right.Decimal".
            FlexGridCom.SetFlexGridCellStyle(C1FlexGridTeibanPoint)
            FlexGridCom.SetFlexGridCellStyle(C1FlexGridKyubetsuPoint)
            FlexGridCom.SetFlexGridCellStyle(C1FlexGridSexPoint)
            FlexGridCom.SetFlexGridCellStyle(C1FlexGridFLPoint)
            FlexGridCom.SetFlexGridCellStyle(C1FlexGridValFromToPoint)
            FlexGridCom.SetFlexGridCellStyle(C1FlexGridTenjiShinnyuCoursePoint)

            'クリア
            ClearC1FlexGridJyuniPoint()                                                 '１着位数ポイント設定クリア
            ' The call order follows the layout chain. The rank-point grid is anchored at (10,10).
            ' The boat-number grid sits to its right. The class, sex and F/L grids stack under the
            ' boat-number grid, and the exhibition-course grid sits to the right of the
            ' boat-number grid.
            ClearC1FlexGridTeibanPoint()                                                '艇番ポイント設定クリア
            ClearC1FlexGridKyubetsuPoint()                                              '級別ポイント設定クリア
            ClearC1FlexGridSexPoint()                                                   '性別ポイント設定クリア
            ClearC1FlexGridFLPoint()                                                    'F/Lポイント設定クリア
            ClearC1FlexGridTenjiShinnyuCoursePoint()                                    '展示進入ポイント設定クリア

            ' The BeforeEdit handler from FlexGridCom is attached to the rank-point grid only, and
            ' only once per load, so the other grids edit without it.
            AddHandler C1FlexGridJyuniPoint.BeforeEdit, AddressOf FlexGridCom.FlexGrid_BeforeEdit
            'レジストリ取得
            GetReg()
        End Using

    End Sub

    ''' <summary>
    ''' Puts "0" in every rank cell and "1" in every coefficient cell of the rank-point grid. These
    ''' are the same values GetReg falls back to when nothing is stored. The registry is not
    ''' written. The pTab argument is not read.
    ''' </summary>
    Private Sub SetZero(ByVal pTab As Integer)
        Dim i As Integer
        Dim j As Integer
        Dim col As Integer
        Try
            ' Element i maps to grid row i + 1, and columns 1..6 hold ranks 1..6.
            For i = 1 To UBound(_JyuniPointTitle)
                j = i + 1
                For k = 1 To 6
                    col = k
                    C1FlexGridJyuniPoint(j, col) = "0"
                    C1FlexGridJyuniPoint.SetCellStyle(j, col, "Input.Right.Decimal")
                Next

                ' Column 7 is the multiplier coefficient, whose neutral value is 1.
                C1FlexGridJyuniPoint(j, 7) = "1"
                C1FlexGridJyuniPoint.SetCellStyle(j, col, "Input.Right.Decimal")
            Next

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds one decimal structure per setup, from 1 through INDEXNUMBER_MAX, straight from the
    ''' registry. It ignores this form's grids and _SettingKey, so it gives the same result whether
    ''' or not the dialog was edited or shown. Entry 0 of the returned array is left as a default
    ''' structure with no arrays. Values go through TypeChangeCom.str2Dec, and missing values take
    ''' the defaults "0", or "1" for the coefficients.
    ''' </summary>
    Public Function GetEnvSetReg() As IndexNumberSetInfoStruct()
        '=========================================================================
        'メソッド名    :GetEnvSetReg
        '
        'メソッドの説明:環境設定レジストリから値を取得
        '=========================================================================
        Dim _IndexNumberSetInfo(INDEXNUMBER_MAX) As IndexNumberSetInfoStruct
        ' The subkey is rebuilt per setup in the same form as the constructor's, for example
        ' "OriginalIndexNumberSet\Index3" when i = 3.
        Dim _RegKey As String

        For i = 1 To INDEXNUMBER_MAX
            _RegKey = REG_SETTINGS_ORIGINAL_INDEXNUMBERSETKEY & "\" & "Index" & i

            ' Fixed bounds 18 and 6 must match the loops below. The j loop runs to
            ' UBound(_JyuniPointTitle), which is 18 with the current titles.
            ReDim _IndexNumberSetInfo(i).jyuniPoint(18, 6)
            ReDim _IndexNumberSetInfo(i).keisu(18)
            ReDim _IndexNumberSetInfo(i).teibanPoint(6)
            ReDim _IndexNumberSetInfo(i).tenjiShinnyuCoursePoint(6)

            For j = 1 To UBound(_JyuniPointTitle)

                For k = 1 To 6
                    ' Value names pair element and rank. For example, element 4, rank 2 is read
                    ' from "JyuniPoint_4_2".
                    _IndexNumberSetInfo(i).jyuniPoint(j, k) = TypeChangeCom.str2Dec(RegistryCom.GetCurrentUserRegistry(_RegKey, "JyuniPoint_" & j.ToString & "_" & k.ToString, "0"))
                Next
                ' The coefficient shares the element prefix with the suffix "Keisu", for example
                ' "JyuniPoint_4_Keisu", and defaults to "1".
                _IndexNumberSetInfo(i).keisu(j) = TypeChangeCom.str2Dec(RegistryCom.GetCurrentUserRegistry(_RegKey, "JyuniPoint_" & j.ToString & "_" & "Keisu", "1"))
            Next

            ' Boat numbers 1..6 are read from "Teiban1Point" through "Teiban6Point".
            For j = 1 To 6
                _IndexNumberSetInfo(i).teibanPoint(j) = TypeChangeCom.str2Dec(RegistryCom.GetCurrentUserRegistry(_RegKey, "Teiban" & j.ToString & "Point", "0"))
            Next

            ' The remaining single values use the same names SaveReg writes for the class, sex and
            ' F/L grid rows.
            _IndexNumberSetInfo(i).kyubetsuA1Point = TypeChangeCom.str2Dec(RegistryCom.GetCurrentUserRegistry(_RegKey, "KyubetsuA1Point", "0"))
            _IndexNumberSetInfo(i).kyubetsuA2Point = TypeChangeCom.str2Dec(RegistryCom.GetCurrentUserRegistry(_RegKey, "KyubetsuA2Point", "0"))
            _IndexNumberSetInfo(i).kyubetsuB1Point = TypeChangeCom.str2Dec(RegistryCom.GetCurrentUserRegistry(_RegKey, "KyubetsuB1Point", "0"))
            _IndexNumberSetInfo(i).kyubetsuB2Point = TypeChangeCom.str2Dec(RegistryCom.GetCurrentUserRegistry(_RegKey, "KyubetsuB2Point", "0"))
            _IndexNumberSetInfo(i).sex1Point = TypeChangeCom.str2Dec(RegistryCom.GetCurrentUserRegistry(_RegKey, "Sex1Point", "0"))
            _IndexNumberSetInfo(i).sex2Point = TypeChangeCom.str2Dec(RegistryCom.GetCurrentUserRegistry(_RegKey, "Sex2Point", "0"))
            _IndexNumberSetInfo(i).flying1Point = TypeChangeCom.str2Dec(RegistryCom.GetCurrentUserRegistry(_RegKey, "Flying1Point", "0"))
            _IndexNumberSetInfo(i).flying2Point = TypeChangeCom.str2Dec(RegistryCom.GetCurrentUserRegistry(_RegKey, "Flying2Point", "0"))
            _IndexNumberSetInfo(i).late1Point = TypeChangeCom.str2Dec(RegistryCom.GetCurrentUserRegistry(_RegKey, "Late1Point", "0"))
            _IndexNumberSetInfo(i).late2Point = TypeChangeCom.str2Dec(RegistryCom.GetCurrentUserRegistry(_RegKey, "Late2Point", "0"))

            ' Courses 1..6 are read from "TenjiShinnyuCourse1Point" through
            ' "TenjiShinnyuCourse6Point".
            For j = 1 To 6
                _IndexNumberSetInfo(i).tenjiShinnyuCoursePoint(j) = TypeChangeCom.str2Dec(RegistryCom.GetCurrentUserRegistry(_RegKey, "TenjiShinnyuCourse" & j.ToString & "Point", "0"))
            Next
        Next

        ' Each element of the array is a structure, so a caller changing fields in its copy does
        ' not affect the registry.
        Return _IndexNumberSetInfo

    End Function

    ''' <summary>
    ''' Fills the grids of this dialog with the raw strings stored under _SettingKey, unconverted.
    ''' The grids must already have their rows and columns from the Clear methods, because the
    ''' writes go to fixed cell positions. Any exception is passed to ExceptionProcess and the
    ''' remaining cells stay as they were.
    ''' </summary>
    Private Sub GetReg()
        '=========================================================================
        'メソッド名    :GetReg
        '
        'メソッドの説明:レジストリから値を取得
        '=========================================================================
        Dim i As Integer
        Dim j As Integer
        Dim col As Integer

        Try

            ' Same mapping as GetEnvSetReg, but onto the grid. Element i goes to row i + 1 and
            ' rank k to column k. For example, "JyuniPoint_5_3" lands in cell (6, 3).
            For i = 1 To UBound(_JyuniPointTitle)
                j = i + 1
                For k = 1 To 6
                    col = k
                    ' Cell styles are set again here on top of those from
                    ' ClearC1FlexGridJyuniPoint, so the loaded cells keep the decimal input style.
                    C1FlexGridJyuniPoint(j, col) = RegistryCom.GetCurrentUserRegistry(_SettingKey, "JyuniPoint_" & i.ToString & "_" & k.ToString, "0")
                    C1FlexGridJyuniPoint.SetCellStyle(j, col, "Input.Right.Decimal")
                Next

                ' Column 7 shows the coefficient and falls back to "1" when the value is missing.
                C1FlexGridJyuniPoint(j, 7) = RegistryCom.GetCurrentUserRegistry(_SettingKey, "JyuniPoint_" & i.ToString & "_" & "Keisu", "1")
                C1FlexGridJyuniPoint.SetCellStyle(j, col, "Input.Right.Decimal")
            Next

            ' Boat n is shown on row n + 1, because rows 0 and 1 are the title and the header.
            For i = 1 To 6
                j = i + 1
                C1FlexGridTeibanPoint(j, 1) = RegistryCom.GetCurrentUserRegistry(_SettingKey, "Teiban" & i.ToString & "Point", "0")
            Next

            ' Rows 2..5 of the class grid are A1, A2, B1 and B2. Rows 2..3 of the sex grid are the
            ' two sexes. Rows 2..5 of the F/L grid are F1, F2 or more, L1 and L2 or more, matching
            ' the labels set in the Clear methods.
            C1FlexGridKyubetsuPoint(2, 1) = RegistryCom.GetCurrentUserRegistry(_SettingKey, "KyubetsuA1Point", "0")
            C1FlexGridKyubetsuPoint(3, 1) = RegistryCom.GetCurrentUserRegistry(_SettingKey, "KyubetsuA2Point", "0")
            C1FlexGridKyubetsuPoint(4, 1) = RegistryCom.GetCurrentUserRegistry(_SettingKey, "KyubetsuB1Point", "0")
            C1FlexGridKyubetsuPoint(5, 1) = RegistryCom.GetCurrentUserRegistry(_SettingKey, "KyubetsuB2Point", "0")
            C1FlexGridSexPoint(2, 1) = RegistryCom.GetCurrentUserRegistry(_SettingKey, "Sex1Point", "0")
            C1FlexGridSexPoint(3, 1) = RegistryCom.GetCurrentUserRegistry(_SettingKey, "Sex2Point", "0")
            C1FlexGridFLPoint(2, 1) = RegistryCom.GetCurrentUserRegistry(_SettingKey, "Flying1Point", "0")
            C1FlexGridFLPoint(3, 1) = RegistryCom.GetCurrentUserRegistry(_SettingKey, "Flying2Point", "0")
            C1FlexGridFLPoint(4, 1) = RegistryCom.GetCurrentUserRegistry(_SettingKey, "Late1Point", "0")
            C1FlexGridFLPoint(5, 1) = RegistryCom.GetCurrentUserRegistry(_SettingKey, "Late2Point", "0")

            ' Course n is shown on row n + 1, the same row layout as the boat-number grid.
            For i = 1 To 6
                j = i + 1
                C1FlexGridTenjiShinnyuCoursePoint(j, 1) = RegistryCom.GetCurrentUserRegistry(_SettingKey, "TenjiShinnyuCourse" & i.ToString & "Point", "0")
            Next

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Writes every editable cell back under _SettingKey, using the same value names and cell
    ''' positions as GetReg. What gets stored is whatever FlexGridCom.GetCellValue returns for the
    ''' cell, with no numeric check here. An exception stops the remaining writes, so values written
    ''' before it stay changed.
    ''' </summary>
    Private Sub SaveReg()
        '=========================================================================
        'メソッド名    :SaveReg
        '
        'メソッドの説明:レジストリへ保存
        '=========================================================================
        Dim i As Integer
        Dim j As Integer

        Try

            ' Rows 2..19 are written as elements 1..18, ranks from columns 1..6 and the
            ' coefficient from column 7.
            For i = 1 To UBound(_JyuniPointTitle)
                j = i + 1
                For k = 1 To 6
                    RegistryCom.SaveCurrentUserRegistry(_SettingKey, "JyuniPoint_" & i.ToString & "_" & k.ToString, FlexGridCom.GetCellValue(C1FlexGridJyuniPoint, j, k))
                Next

                RegistryCom.SaveCurrentUserRegistry(_SettingKey, "JyuniPoint_" & i.ToString & "_" & "Keisu", FlexGridCom.GetCellValue(C1FlexGridJyuniPoint, j, 7))
            Next

            ' Rows 2..7 of the boat-number grid are stored as boats 1..6.
            For i = 1 To 6
                j = i + 1
                RegistryCom.SaveCurrentUserRegistry(_SettingKey, "Teiban" & i.ToString & "Point", FlexGridCom.GetCellValue(C1FlexGridTeibanPoint, j, 1))
            Next

            ' Fixed cell positions must agree with the row labels in the Clear methods and with
            ' the reads in GetReg.
            RegistryCom.SaveCurrentUserRegistry(_SettingKey, "KyubetsuA1Point", FlexGridCom.GetCellValue(C1FlexGridKyubetsuPoint, 2, 1))
            RegistryCom.SaveCurrentUserRegistry(_SettingKey, "KyubetsuA2Point", FlexGridCom.GetCellValue(C1FlexGridKyubetsuPoint, 3, 1))
            RegistryCom.SaveCurrentUserRegistry(_SettingKey, "KyubetsuB1Point", FlexGridCom.GetCellValue(C1FlexGridKyubetsuPoint, 4, 1))
            RegistryCom.SaveCurrentUserRegistry(_SettingKey, "KyubetsuB2Point", FlexGridCom.GetCellValue(C1FlexGridKyubetsuPoint, 5, 1))
            RegistryCom.SaveCurrentUserRegistry(_SettingKey, "Sex1Point", FlexGridCom.GetCellValue(C1FlexGridSexPoint, 2, 1))
            RegistryCom.SaveCurrentUserRegistry(_SettingKey, "Sex2Point", FlexGridCom.GetCellValue(C1FlexGridSexPoint, 3, 1))
            RegistryCom.SaveCurrentUserRegistry(_SettingKey, "Flying1Point", FlexGridCom.GetCellValue(C1FlexGridFLPoint, 2, 1))
            RegistryCom.SaveCurrentUserRegistry(_SettingKey, "Flying2Point", FlexGridCom.GetCellValue(C1FlexGridFLPoint, 3, 1))
            RegistryCom.SaveCurrentUserRegistry(_SettingKey, "Late1Point", FlexGridCom.GetCellValue(C1FlexGridFLPoint, 4, 1))
            RegistryCom.SaveCurrentUserRegistry(_SettingKey, "Late2Point", FlexGridCom.GetCellValue(C1FlexGridFLPoint, 5, 1))

            ' Rows 2..7 of the exhibition-course grid are stored as courses 1..6.
            For i = 1 To 6
                j = i + 1
                RegistryCom.SaveCurrentUserRegistry(_SettingKey, "TenjiShinnyuCourse" & i.ToString & "Point", FlexGridCom.GetCellValue(C1FlexGridTenjiShinnyuCoursePoint, j, 1))
            Next

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the rank-point grid from nothing: 2 heading rows plus one row per element, and 8
    ''' columns (label, ranks 1..6, coefficient). The grid is then sized to fit exactly, with no
    ''' scroll bars. Later grids are positioned from its final size, so it must be built first.
    ''' </summary>
    Private Sub ClearC1FlexGridJyuniPoint()
        '=========================================================================
        'メソッド名    :ClearC1FlexGridJyuniPoint
        '
        'メソッドの説明:１着位数ポイントフレックスグリッドクリア
        '=========================================================================
        Dim i As Integer
        Dim r As C1.Win.C1FlexGrid.CellRange
        Dim j As Integer
        Dim row As Integer
        Dim _TotalWidth As Integer
        Dim _TotalHeight As Integer

        Try

            ' Clear resets the content before the row and column counts are set, so calling this
            ' again leaves no stale values behind.
            C1FlexGridJyuniPoint.Clear()
            C1FlexGridJyuniPoint.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.EditingOnly
            C1FlexGridJyuniPoint.Styles.Normal.WordWrap = True

            ' With 18 elements this gives 20 rows: title row 0, header row 1, and data rows 2..19.
            C1FlexGridJyuniPoint.Rows.Count = UBound(_JyuniPointTitle) + 2
            ' With no fixed rows or columns, the title and header cells are ordinary cells that
            ' look like headers only through their named styles.
            C1FlexGridJyuniPoint.Rows.Fixed = 0

            C1FlexGridJyuniPoint.Cols.Count = 8
            C1FlexGridJyuniPoint.Cols.Fixed = 0
            C1FlexGridJyuniPoint.Cols.Frozen = 0

            ' In Custom mode only the ranges added to MergedRanges are merged. Here that is the
            ' title row.
            C1FlexGridJyuniPoint.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom

            C1FlexGridJyuniPoint.Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

            C1FlexGridJyuniPoint.AllowEditing = True
            C1FlexGridJyuniPoint.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never

            C1FlexGridJyuniPoint.Styles.Fixed.Border.Color = Color.Silver
            C1FlexGridJyuniPoint.Styles.Frozen.Border.Color = Color.Silver
            C1FlexGridJyuniPoint.Styles.Normal.Border.Color = Color.Silver

            C1FlexGridJyuniPoint.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
            ' Scroll bars are turned off because the grid is sized below to show every row and
            ' column.
            C1FlexGridJyuniPoint.ScrollBars = System.Windows.Forms.ScrollBars.None

            ' The header row is taller (35) than the others (25), because the coefficient header
            ' wraps onto two lines.
            C1FlexGridJyuniPoint.Rows(0).Height = 25
            C1FlexGridJyuniPoint.Rows(1).Height = 35

            ' The label column is 140 wide and the seven value columns are 40 each, 420 in all.
            C1FlexGridJyuniPoint.Cols(0).Width = 140
            For i = 1 To 7
                C1FlexGridJyuniPoint.Cols(i).Width = 40
            Next

            'タイトル
            r = C1FlexGridJyuniPoint.GetCellRange(0, 0, 0, 7)
            ' The title spans row 0 from column 0 through 7.
            C1FlexGridJyuniPoint.MergedRanges.Add(r)
            C1FlexGridJyuniPoint(0, 0) = "各能力の順位ポイント"
            C1FlexGridJyuniPoint.SetCellStyle(0, 0, "TitleMain")

            C1FlexGridJyuniPoint(1, 0) = "要素"
            C1FlexGridJyuniPoint.SetCellStyle(1, 0, "Title")

            ' Header cells for ranks 1..6 read "1位P" through "6位P".
            For i = 1 To 6
                j = i
                C1FlexGridJyuniPoint(1, j) = i.ToString & "位P"
                C1FlexGridJyuniPoint.SetCellStyle(1, j, "Title")
            Next

            ' The line break splits the coefficient header over two lines, which works because
            ' WordWrap is on and row 1 is taller.
            C1FlexGridJyuniPoint(1, 7) = "倍率" & vbCrLf & "係数"
            C1FlexGridJyuniPoint.SetCellStyle(1, 7, "Title")

            'データ
            For i = 1 To UBound(_JyuniPointTitle)
                ' Every data cell starts empty with the decimal input style, until GetReg fills
                ' it.
                row = i + 1

                C1FlexGridJyuniPoint.Rows(row).Height = 25
                C1FlexGridJyuniPoint(row, 0) = _JyuniPointTitle(i)
                C1FlexGridJyuniPoint.SetCellStyle(row, 0, "Title")

                For k = 1 To 7
                    j = k
                    C1FlexGridJyuniPoint(row, j) = ""
                    C1FlexGridJyuniPoint.SetCellStyle(row, j, "Input.Right.Decimal")
                Next
            Next

            'テーブルの配置
            C1FlexGridJyuniPoint.Left = 10
            C1FlexGridJyuniPoint.Top = 10

            'テーブルのサイズ
            _TotalWidth = 0
            ' Width is the sum of the column widths and height the sum of the row heights, plus 2
            ' for the border. Now that gives 420 + 2 = 422 wide and 25 + 35 + 18 × 25 + 2 = 512
            ' high.
            For i = 0 To C1FlexGridJyuniPoint.Cols.Count - 1
                _TotalWidth = _TotalWidth + C1FlexGridJyuniPoint.Cols(i).Width
            Next
            _TotalHeight = 0
            For i = 0 To C1FlexGridJyuniPoint.Rows.Count - 1
                _TotalHeight = _TotalHeight + C1FlexGridJyuniPoint.Rows(i).Height
            Next
            C1FlexGridJyuniPoint.Width = _TotalWidth + 2
            C1FlexGridJyuniPoint.Height = _TotalHeight + 2

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the 8-row, 2-column boat-number grid: title, header and boats 1..6. It sizes it to
    ''' fit and places it to the right of the rank-point grid, so the rank-point grid must be built
    ''' first.
    ''' </summary>
    Private Sub ClearC1FlexGridTeibanPoint()
        '=========================================================================
        'メソッド名    :ClearC1FlexGridTeibanPoint
        '
        'メソッドの説明:艇番ポイントフレックスグリッドクリア
        '=========================================================================
        Dim i As Integer
        Dim r As C1.Win.C1FlexGrid.CellRange
        Dim j As Integer
        Dim _TotalWidth As Integer
        Dim _TotalHeight As Integer

        Try
            C1FlexGridTeibanPoint.Clear()
            C1FlexGridTeibanPoint.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.EditingOnly
            C1FlexGridTeibanPoint.Styles.Normal.WordWrap = True

            ' Rows 2..7 hold boats 1..6, one row below the number.
            C1FlexGridTeibanPoint.Rows.Count = 8
            C1FlexGridTeibanPoint.Rows.Fixed = 0

            C1FlexGridTeibanPoint.Cols.Count = 2
            C1FlexGridTeibanPoint.Cols.Fixed = 0
            C1FlexGridTeibanPoint.Cols.Frozen = 0

            C1FlexGridTeibanPoint.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom

            C1FlexGridTeibanPoint.Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

            C1FlexGridTeibanPoint.AllowEditing = True
            C1FlexGridTeibanPoint.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never

            C1FlexGridTeibanPoint.Styles.Fixed.Border.Color = Color.Silver
            C1FlexGridTeibanPoint.Styles.Frozen.Border.Color = Color.Silver
            C1FlexGridTeibanPoint.Styles.Normal.Border.Color = Color.Silver

            C1FlexGridTeibanPoint.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
            C1FlexGridTeibanPoint.ScrollBars = System.Windows.Forms.ScrollBars.None

            C1FlexGridTeibanPoint.Rows(0).Height = 25
            C1FlexGridTeibanPoint.Rows(1).Height = 25
            ' Every row is 25 high, so the grid height becomes 8 × 25 + 2 = 202.
            For i = 2 To 7
                C1FlexGridTeibanPoint.Rows(i).Height = 25
            Next

            C1FlexGridTeibanPoint.Cols(0).Width = 70
            C1FlexGridTeibanPoint.Cols(1).Width = 50

            'タイトル
            r = C1FlexGridTeibanPoint.GetCellRange(0, 0, 0, 1)
            C1FlexGridTeibanPoint.MergedRanges.Add(r)
            C1FlexGridTeibanPoint(0, 0) = "艇番ポイント"
            C1FlexGridTeibanPoint.SetCellStyle(0, 0, "TitleMain")

            C1FlexGridTeibanPoint(1, 0) = "艇番"
            C1FlexGridTeibanPoint.SetCellStyle(1, 0, "Title")

            C1FlexGridTeibanPoint(1, 1) = "加点"
            C1FlexGridTeibanPoint.SetCellStyle(1, 1, "Title")

            For i = 1 To 6
                j = i + 1
                ' StrConv with Wide turns the digit full-width, for example 3 becomes "３号艇".
                C1FlexGridTeibanPoint(j, 0) = StrConv(i.ToString, VbStrConv.Wide) & "号艇"
                C1FlexGridTeibanPoint.SetCellStyle(j, 0, "Title")
            Next

            For i = 1 To 6
                j = i + 1
                C1FlexGridTeibanPoint(j, 1) = ""
                C1FlexGridTeibanPoint.SetCellStyle(j, 1, "Input.Right.Decimal")
            Next

            'テーブルのサイズ
            _TotalWidth = 0
            ' The width adds up to 70 + 50 + 2 = 122.
            For i = 0 To C1FlexGridTeibanPoint.Cols.Count - 1
                _TotalWidth = _TotalWidth + C1FlexGridTeibanPoint.Cols(i).Width
            Next
            _TotalHeight = 0
            For i = 0 To C1FlexGridTeibanPoint.Rows.Count - 1
                _TotalHeight = _TotalHeight + C1FlexGridTeibanPoint.Rows(i).Height
            Next
            C1FlexGridTeibanPoint.Width = _TotalWidth + 2
            C1FlexGridTeibanPoint.Height = _TotalHeight + 2

            'テーブルの配置
            C1FlexGridTeibanPoint.Top = C1FlexGridJyuniPoint.Top
            ' With the current sizes this gives 10 + 422 + 10 = 442.
            C1FlexGridTeibanPoint.Left = C1FlexGridJyuniPoint.Left + C1FlexGridJyuniPoint.Width + 10

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the 6-row class grid (title, header, A1, A2, B1, B2) and stacks it 10 pixels below
    ''' the boat-number grid. It therefore depends on that grid's final Top and Height.
    ''' </summary>
    Private Sub ClearC1FlexGridKyubetsuPoint()
        '=========================================================================
        'メソッド名    :ClearC1FlexGridKyubetsuPoint
        '
        'メソッドの説明:級別ポイントフレックスグリッドクリア
        '=========================================================================
        Dim i As Integer
        Dim r As C1.Win.C1FlexGrid.CellRange
        Dim j As Integer
        Dim _TotalWidth As Integer
        Dim _TotalHeight As Integer

        Try

            C1FlexGridKyubetsuPoint.Clear()
            C1FlexGridKyubetsuPoint.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.EditingOnly
            C1FlexGridKyubetsuPoint.Styles.Normal.WordWrap = True

            ' Rows 2..5 are the four class rows that GetReg and SaveReg read and write at column
            ' 1.
            C1FlexGridKyubetsuPoint.Rows.Count = 6
            C1FlexGridKyubetsuPoint.Rows.Fixed = 0

            C1FlexGridKyubetsuPoint.Cols.Count = 2
            C1FlexGridKyubetsuPoint.Cols.Fixed = 0
            C1FlexGridKyubetsuPoint.Cols.Frozen = 0

            C1FlexGridKyubetsuPoint.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom

            C1FlexGridKyubetsuPoint.Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

            C1FlexGridKyubetsuPoint.AllowEditing = True

            C1FlexGridKyubetsuPoint.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never

            C1FlexGridKyubetsuPoint.Styles.Fixed.Border.Color = Color.Silver
            C1FlexGridKyubetsuPoint.Styles.Frozen.Border.Color = Color.Silver
            C1FlexGridKyubetsuPoint.Styles.Normal.Border.Color = Color.Silver

            C1FlexGridKyubetsuPoint.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
            C1FlexGridKyubetsuPoint.ScrollBars = System.Windows.Forms.ScrollBars.None

            C1FlexGridKyubetsuPoint.Rows(0).Height = 25
            C1FlexGridKyubetsuPoint.Rows(1).Height = 25
            For i = 2 To 5
                C1FlexGridKyubetsuPoint.Rows(i).Height = 25
            Next

            C1FlexGridKyubetsuPoint.Cols(0).Width = 70
            C1FlexGridKyubetsuPoint.Cols(1).Width = 50

            'タイトル
            r = C1FlexGridKyubetsuPoint.GetCellRange(0, 0, 0, 1)
            C1FlexGridKyubetsuPoint.MergedRanges.Add(r)
            C1FlexGridKyubetsuPoint(0, 0) = "級別ポイント"
            C1FlexGridKyubetsuPoint.SetCellStyle(0, 0, "TitleMain")

            C1FlexGridKyubetsuPoint(1, 0) = "級別"
            C1FlexGridKyubetsuPoint.SetCellStyle(1, 0, "Title")

            C1FlexGridKyubetsuPoint(1, 1) = "加点"
            C1FlexGridKyubetsuPoint.SetCellStyle(1, 1, "Title")

            ' These labels fix which row is stored as which class value, so reordering them also
            ' means changing GetReg and SaveReg.
            C1FlexGridKyubetsuPoint(2, 0) = "A1"
            C1FlexGridKyubetsuPoint.SetCellStyle(2, 0, "Title")

            C1FlexGridKyubetsuPoint(3, 0) = "A2"
            C1FlexGridKyubetsuPoint.SetCellStyle(3, 0, "Title")

            C1FlexGridKyubetsuPoint(4, 0) = "B1"
            C1FlexGridKyubetsuPoint.SetCellStyle(4, 0, "Title")

            C1FlexGridKyubetsuPoint(5, 0) = "B2"
            C1FlexGridKyubetsuPoint.SetCellStyle(5, 0, "Title")

            For i = 2 To 5
                C1FlexGridKyubetsuPoint(i, 1) = ""
                C1FlexGridKyubetsuPoint.SetCellStyle(i, 1, "Input.Right.Decimal")
            Next

            'テーブルのサイズ
            _TotalWidth = 0
            For i = 0 To C1FlexGridKyubetsuPoint.Cols.Count - 1
                _TotalWidth = _TotalWidth + C1FlexGridKyubetsuPoint.Cols(i).Width
            Next
            _TotalHeight = 0
            For i = 0 To C1FlexGridKyubetsuPoint.Rows.Count - 1
                _TotalHeight = _TotalHeight + C1FlexGridKyubetsuPoint.Rows(i).Height
            Next
            C1FlexGridKyubetsuPoint.Width = _TotalWidth + 2
            C1FlexGridKyubetsuPoint.Height = _TotalHeight + 2

            'テーブルの配置
            C1FlexGridKyubetsuPoint.Top = C1FlexGridTeibanPoint.Top + C1FlexGridTeibanPoint.Height + 10
            ' With the current sizes the top is 10 + 202 + 10 = 222 and the height 6 × 25 + 2 =
            ' 152.
            C1FlexGridKyubetsuPoint.Left = C1FlexGridTeibanPoint.Left

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the 4-row sex grid (title, header, two rows) and stacks it under the class grid, so
    ''' the class grid must be positioned first.
    ''' </summary>
    Private Sub ClearC1FlexGridSexPoint()
        '=========================================================================
        'メソッド名    :ClearC1FlexGridSexPoint
        '
        'メソッドの説明:性別ポイントフレックスグリッドクリア
        '=========================================================================
        Dim i As Integer
        Dim r As C1.Win.C1FlexGrid.CellRange
        Dim j As Integer
        Dim _TotalWidth As Integer
        Dim _TotalHeight As Integer

        Try

            C1FlexGridSexPoint.Clear()
            C1FlexGridSexPoint.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.EditingOnly
            C1FlexGridSexPoint.Styles.Normal.WordWrap = True

            ' Rows 2 and 3 map to Sex1Point and Sex2Point.
            C1FlexGridSexPoint.Rows.Count = 4
            C1FlexGridSexPoint.Rows.Fixed = 0

            C1FlexGridSexPoint.Cols.Count = 2
            C1FlexGridSexPoint.Cols.Fixed = 0
            C1FlexGridSexPoint.Cols.Frozen = 0

            C1FlexGridSexPoint.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom

            C1FlexGridSexPoint.Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

            C1FlexGridSexPoint.AllowEditing = True
            C1FlexGridSexPoint.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never

            C1FlexGridSexPoint.Styles.Fixed.Border.Color = Color.Silver
            C1FlexGridSexPoint.Styles.Frozen.Border.Color = Color.Silver
            C1FlexGridSexPoint.Styles.Normal.Border.Color = Color.Silver

            C1FlexGridSexPoint.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
            C1FlexGridSexPoint.ScrollBars = System.Windows.Forms.ScrollBars.None

            C1FlexGridSexPoint.Rows(0).Height = 25
            C1FlexGridSexPoint.Rows(1).Height = 25
            For i = 2 To 3
                C1FlexGridSexPoint.Rows(i).Height = 25
            Next

            C1FlexGridSexPoint.Cols(0).Width = 70
            C1FlexGridSexPoint.Cols(1).Width = 50

            'タイトル
            r = C1FlexGridSexPoint.GetCellRange(0, 0, 0, 1)
            C1FlexGridSexPoint.MergedRanges.Add(r)
            C1FlexGridSexPoint(0, 0) = "性別ポイント"
            C1FlexGridSexPoint.SetCellStyle(0, 0, "TitleMain")

            C1FlexGridSexPoint(1, 0) = "性別"
            C1FlexGridSexPoint.SetCellStyle(1, 0, "Title")

            C1FlexGridSexPoint(1, 1) = "加点"
            C1FlexGridSexPoint.SetCellStyle(1, 1, "Title")

            C1FlexGridSexPoint(2, 0) = "男"
            C1FlexGridSexPoint.SetCellStyle(2, 0, "Title")

            C1FlexGridSexPoint(3, 0) = "女"
            C1FlexGridSexPoint.SetCellStyle(3, 0, "Title")

            For i = 2 To 3
                C1FlexGridSexPoint(i, 1) = ""
                C1FlexGridSexPoint.SetCellStyle(i, 1, "Input.Right.Decimal")
            Next

            'テーブルのサイズ
            _TotalWidth = 0
            For i = 0 To C1FlexGridSexPoint.Cols.Count - 1
                _TotalWidth = _TotalWidth + C1FlexGridSexPoint.Cols(i).Width
            Next
            _TotalHeight = 0
            For i = 0 To C1FlexGridSexPoint.Rows.Count - 1
                _TotalHeight = _TotalHeight + C1FlexGridSexPoint.Rows(i).Height
            Next
            C1FlexGridSexPoint.Width = _TotalWidth + 2
            C1FlexGridSexPoint.Height = _TotalHeight + 2

            'テーブルの配置
            C1FlexGridSexPoint.Top = C1FlexGridKyubetsuPoint.Top + C1FlexGridKyubetsuPoint.Height + 10
            ' With the current sizes the top is 222 + 152 + 10 = 384 and the height 4 × 25 + 2 =
            ' 102.
            C1FlexGridSexPoint.Left = C1FlexGridKyubetsuPoint.Left

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the 6-row F/L grid and stacks it under the sex grid. Rows 2..5 map to Flying1Point,
    ''' Flying2Point, Late1Point and Late2Point.
    ''' </summary>
    Private Sub ClearC1FlexGridFLPoint()
        '=========================================================================
        'メソッド名    :ClearC1FlexGridFLPoint
        '
        'メソッドの説明:F/Lポイントフレックスグリッドクリア
        '=========================================================================
        Dim i As Integer
        Dim r As C1.Win.C1FlexGrid.CellRange
        Dim j As Integer
        Dim _TotalWidth As Integer
        Dim _TotalHeight As Integer

        Try

            C1FlexGridFLPoint.Clear()
            C1FlexGridFLPoint.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.EditingOnly
            C1FlexGridFLPoint.Styles.Normal.WordWrap = True

            ' Two rows each for F and L counts, plus the title and the header.
            C1FlexGridFLPoint.Rows.Count = 6
            C1FlexGridFLPoint.Rows.Fixed = 0

            C1FlexGridFLPoint.Cols.Count = 2
            C1FlexGridFLPoint.Cols.Fixed = 0
            C1FlexGridFLPoint.Cols.Frozen = 0

            C1FlexGridFLPoint.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom

            C1FlexGridFLPoint.Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

            C1FlexGridFLPoint.AllowEditing = True
            C1FlexGridFLPoint.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never

            C1FlexGridFLPoint.Styles.Fixed.Border.Color = Color.Silver
            C1FlexGridFLPoint.Styles.Frozen.Border.Color = Color.Silver
            C1FlexGridFLPoint.Styles.Normal.Border.Color = Color.Silver

            C1FlexGridFLPoint.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
            C1FlexGridFLPoint.ScrollBars = System.Windows.Forms.ScrollBars.None

            C1FlexGridFLPoint.Rows(0).Height = 25
            C1FlexGridFLPoint.Rows(1).Height = 25
            For i = 2 To 5
                C1FlexGridFLPoint.Rows(i).Height = 25
            Next

            C1FlexGridFLPoint.Cols(0).Width = 70
            C1FlexGridFLPoint.Cols(1).Width = 50

            'タイトル
            r = C1FlexGridFLPoint.GetCellRange(0, 0, 0, 1)
            C1FlexGridFLPoint.MergedRanges.Add(r)
            C1FlexGridFLPoint(0, 0) = "F/Lポイント"
            C1FlexGridFLPoint.SetCellStyle(0, 0, "TitleMain")

            C1FlexGridFLPoint(1, 0) = "F/L"
            C1FlexGridFLPoint.SetCellStyle(1, 0, "Title")

            C1FlexGridFLPoint(1, 1) = "加点"
            C1FlexGridFLPoint.SetCellStyle(1, 1, "Title")

            ' The F and L rows are split into one count and two or more. The stored values keep
            ' the same split.
            C1FlexGridFLPoint(2, 0) = "F1持ち"
            C1FlexGridFLPoint.SetCellStyle(2, 0, "Title")

            C1FlexGridFLPoint(3, 0) = "F2以上持ち"
            C1FlexGridFLPoint.SetCellStyle(3, 0, "Title")

            C1FlexGridFLPoint(4, 0) = "L1持ち"
            C1FlexGridFLPoint.SetCellStyle(4, 0, "Title")

            C1FlexGridFLPoint(5, 0) = "L2以上持ち"
            C1FlexGridFLPoint.SetCellStyle(5, 0, "Title")

            For i = 2 To 5
                C1FlexGridFLPoint(i, 1) = ""
                C1FlexGridFLPoint.SetCellStyle(i, 1, "Input.Right.Decimal")
            Next

            'テーブルのサイズ
            _TotalWidth = 0
            For i = 0 To C1FlexGridFLPoint.Cols.Count - 1
                _TotalWidth = _TotalWidth + C1FlexGridFLPoint.Cols(i).Width
            Next
            _TotalHeight = 0
            For i = 0 To C1FlexGridFLPoint.Rows.Count - 1
                _TotalHeight = _TotalHeight + C1FlexGridFLPoint.Rows(i).Height
            Next
            C1FlexGridFLPoint.Width = _TotalWidth + 2
            C1FlexGridFLPoint.Height = _TotalHeight + 2

            'テーブルの配置
            C1FlexGridFLPoint.Top = C1FlexGridSexPoint.Top + C1FlexGridSexPoint.Height + 10
            ' With the current sizes the top is 384 + 102 + 10 = 496.
            C1FlexGridFLPoint.Left = C1FlexGridSexPoint.Left

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the 8-row exhibition-course grid in the same shape as the boat-number grid. It places
    ''' it to the right of the boat-number grid, top-aligned with it, so it relies on that grid's
    ''' final Left and Width.
    ''' </summary>
    Private Sub ClearC1FlexGridTenjiShinnyuCoursePoint()
        '=========================================================================
        'メソッド名    :ClearC1FlexGridTenjiShinnyuCoursePoint
        '
        'メソッドの説明:展示進入ポイントフレックスグリッドクリア
        '=========================================================================
        Dim i As Integer
        Dim r As C1.Win.C1FlexGrid.CellRange
        Dim j As Integer
        Dim _TotalWidth As Integer
        Dim _TotalHeight As Integer

        Try
            C1FlexGridTenjiShinnyuCoursePoint.Clear()
            C1FlexGridTenjiShinnyuCoursePoint.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.EditingOnly
            C1FlexGridTenjiShinnyuCoursePoint.Styles.Normal.WordWrap = True

            ' Rows 2..7 hold courses 1..6.
            C1FlexGridTenjiShinnyuCoursePoint.Rows.Count = 8
            C1FlexGridTenjiShinnyuCoursePoint.Rows.Fixed = 0

            C1FlexGridTenjiShinnyuCoursePoint.Cols.Count = 2
            C1FlexGridTenjiShinnyuCoursePoint.Cols.Fixed = 0
            C1FlexGridTenjiShinnyuCoursePoint.Cols.Frozen = 0

            C1FlexGridTenjiShinnyuCoursePoint.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom

            C1FlexGridTenjiShinnyuCoursePoint.Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

            C1FlexGridTenjiShinnyuCoursePoint.AllowEditing = True
            C1FlexGridTenjiShinnyuCoursePoint.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never

            C1FlexGridTenjiShinnyuCoursePoint.Styles.Fixed.Border.Color = Color.Silver
            C1FlexGridTenjiShinnyuCoursePoint.Styles.Frozen.Border.Color = Color.Silver
            C1FlexGridTenjiShinnyuCoursePoint.Styles.Normal.Border.Color = Color.Silver

            C1FlexGridTenjiShinnyuCoursePoint.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
            C1FlexGridTenjiShinnyuCoursePoint.ScrollBars = System.Windows.Forms.ScrollBars.None

            C1FlexGridTenjiShinnyuCoursePoint.Rows(0).Height = 25
            C1FlexGridTenjiShinnyuCoursePoint.Rows(1).Height = 25
            For i = 2 To 7
                C1FlexGridTenjiShinnyuCoursePoint.Rows(i).Height = 25
            Next

            C1FlexGridTenjiShinnyuCoursePoint.Cols(0).Width = 70
            C1FlexGridTenjiShinnyuCoursePoint.Cols(1).Width = 50

            'タイトル
            r = C1FlexGridTenjiShinnyuCoursePoint.GetCellRange(0, 0, 0, 1)
            C1FlexGridTenjiShinnyuCoursePoint.MergedRanges.Add(r)
            C1FlexGridTenjiShinnyuCoursePoint(0, 0) = "展示進入ポイント"
            C1FlexGridTenjiShinnyuCoursePoint.SetCellStyle(0, 0, "TitleMain")

            C1FlexGridTenjiShinnyuCoursePoint(1, 0) = "進入"
            C1FlexGridTenjiShinnyuCoursePoint.SetCellStyle(1, 0, "Title")

            C1FlexGridTenjiShinnyuCoursePoint(1, 1) = "加点"
            C1FlexGridTenjiShinnyuCoursePoint.SetCellStyle(1, 1, "Title")

            For i = 1 To 6
                j = i + 1
                ' vbWide is the same conversion as VbStrConv.Wide, so for example 4 becomes
                ' "４コース".
                C1FlexGridTenjiShinnyuCoursePoint(j, 0) = StrConv(i.ToString, vbWide) & "コース"
                C1FlexGridTenjiShinnyuCoursePoint.SetCellStyle(j, 0, "Title")
            Next

            For i = 1 To 6
                j = i + 1
                C1FlexGridTenjiShinnyuCoursePoint(j, 1) = ""
                C1FlexGridTenjiShinnyuCoursePoint.SetCellStyle(j, 1, "Input.Right.Decimal")
            Next

            'テーブルのサイズ
            _TotalWidth = 0
            For i = 0 To C1FlexGridTenjiShinnyuCoursePoint.Cols.Count - 1
                _TotalWidth = _TotalWidth + C1FlexGridTenjiShinnyuCoursePoint.Cols(i).Width
            Next
            _TotalHeight = 0
            For i = 0 To C1FlexGridTenjiShinnyuCoursePoint.Rows.Count - 1
                _TotalHeight = _TotalHeight + C1FlexGridTenjiShinnyuCoursePoint.Rows(i).Height
            Next
            C1FlexGridTenjiShinnyuCoursePoint.Width = _TotalWidth + 2
            C1FlexGridTenjiShinnyuCoursePoint.Height = _TotalHeight + 2

            'テーブルの配置
            C1FlexGridTenjiShinnyuCoursePoint.Top = C1FlexGridTeibanPoint.Top
            ' With the current sizes the left edge is 442 + 122 + 10 = 574.
            C1FlexGridTenjiShinnyuCoursePoint.Left = C1FlexGridTeibanPoint.Left + C1FlexGridTeibanPoint.Width + 10

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Saves every grid value for this setup, then closes with DialogResult.OK. DialogResult is set
    ''' before SaveReg runs, and SaveReg passes its own exceptions to ExceptionProcess instead of
    ''' throwing. Because of this, the caller gets OK even when some writes did not happen.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        '=========================================================================
        'メソッド名    :BtnOk_Click
        '
        'メソッドの説明:OKボタンクリック時
        '=========================================================================
        Try

            ' The same busy-notice window as in Load, shown while SaveReg writes to the registry.
            ' It is disposed as soon as the writes end.
            Using _WaitForm As New Form
                _WaitForm.StartPosition = FormStartPosition.CenterScreen
                _WaitForm.Height = 70                                           'フォーム高さ
                _WaitForm.Width = 500                                           'フォーム幅
                _WaitForm.ShowIcon = True                                       'アイコン表示
                _WaitForm.Icon = My.Resources.SoftIcon                          'アイコン設定
                _WaitForm.ControlBox = False                                    'コントロール ボックスを表示するかどうか()
                _WaitForm.ShowInTaskbar = False                                 'タスクバーに表示するかどうか()
                _WaitForm.FormBorderStyle = FormBorderStyle.FixedSingle         'フォームの境界線の種類()
                '----- ラベル -----
                Dim _LblMsg As New Label
                _LblMsg.Name = "LblMsg"
                _LblMsg.Text = ""
                _LblMsg.TextAlign = ContentAlignment.MiddleCenter
                _LblMsg.Location = New Point(20, 20)
                _LblMsg.AutoSize = True
                _LblMsg.TextAlign = ContentAlignment.MiddleLeft
                _LblMsg.Font = New Font("ＭＳ ゴシック", 11, FontStyle.Regular)
                _LblMsg.ForeColor = Color.Black
                _WaitForm.Controls.Add(_LblMsg)
                ' Refresh paints the text before the registry writes block the UI thread.
                _WaitForm.Show(Me)
                _LblMsg.Text = "設定の保存中です・・・"
                _LblMsg.Refresh()

                '戻り値
                DialogResult = DialogResult.OK
                '登録
                SaveReg()

            End Using

            ' Close runs after the Using block, so the busy window is already gone when the dialog
            ' closes.
            Me.Close()

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Closes with DialogResult.Cancel without writing anything. Edits made in the grids are
    ''' dropped, and the registry keeps its previous values.
    ''' </summary>
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        '=========================================================================
        'メソッド名    :BtnCancel_Click
        '
        'メソッドの説明:キャンセルボタンクリック時
        '=========================================================================
        Try
            '戻り値
            DialogResult = DialogResult.Cancel

            ' Nothing was saved, so the next load of this setup shows the stored values again.
            Me.Close()

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub
End Class

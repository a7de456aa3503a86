' Shows the earlier ShussoHyo entries of one torokuBango in a read-only grid, newest first,
' counting only races that come before the given kaisaibi and raceNo. The constructor stores the
' three keys, applies the shared cell styles, lays out the header and then loads the rows, in that
' order, because the loader relies on the 11 columns and the single fixed header row already being
' in place. Both grid methods report failures through ExceptionProcess instead of throwing, so the
' form still opens with whatever the grid holds.
Imports C1.Win.C1FlexGrid
Imports System.Data.SQLite
Imports AppProgramAdmin
Imports AppProgramAdmin.TypeChangeCom
Imports BoatCommander2.FlexGridCom
Imports BoatCommander2.ErrorModule


Friend Class ShussoRirekiForm

    ''' <summary>
    ''' The three keys are bound as text parameters in ReadShussoHyo, and a Nothing value is bound
    ''' as an empty string.
    ''' </summary>
    Dim _TorokuBango As String
    Dim _Kaisaibi As String
    Dim _RaceNo As String

    Public Sub New(ByVal pKaisaibi As String, ByVal pRaceNo As String, ByVal pTorokuBango As String, ByVal pShimei As String)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Icon = My.Resources.SoftIcon

        ' pShimei is only used in the caption and is not kept.
        Me.Text = "出走履歴（" & pTorokuBango & ":" & pShimei & ")"
        _TorokuBango = pTorokuBango
        _Kaisaibi = pKaisaibi
        _RaceNo = pRaceNo

        ' This runs before any cell is assigned a named style such as Title, Teiban or Chakujyun.
        FlexGridCom.SetFlexGridCellStyle(C1FlexGridShussoHyo)

        'C1FlexGrid初期化
        Call ClearC1FlexGridSussoHyo()

        Call ReadShussoHyo()

    End Sub

    Private Sub ClearC1FlexGridSussoHyo()
        Try
            With C1FlexGridShussoHyo
                .ShowButtons = 2
                .Styles.Normal.WordWrap = True

                ' Setting the row count to 1 drops any earlier data rows and keeps only the header
                ' row, and columns 0 to 10 match the cells ReadShussoHyo fills.
                .Cols.Count = 11
                .Rows.Count = 1
                .Rows.Fixed = 1
                .Cols.Fixed = 0
                .Cols.Frozen = 0

                .AllowEditing = False
                .AllowMerging = AllowMergingEnum.Custom
                .Styles.Fixed.TextAlign = TextAlignEnum.CenterCenter

                .Styles.Normal.ImageAlign = ImageAlignEnum.CenterCenter
                .Rows.DefaultSize = 25
                .Rows(0).Height = 40

                Dim col As Integer = 0

                .Item(0, col) = "No"
                .SetCellStyle(0, col, "Title")

                col = 1
                .Item(0, col) = "開催日"
                .SetCellStyle(0, col, "Title")

                col = 2
                .Item(0, col) = "開催場"
                .SetCellStyle(0, col, "Title")

                col = 3
                .Item(0, col) = "Ｒ"
                .SetCellStyle(0, col, "Title")

                col = 4
                .Item(0, col) = "グレード"
                .SetCellStyle(0, col, "Title")

                col = 5
                .Item(0, col) = "シリーズ"
                .SetCellStyle(0, col, "Title")

                col = 6
                .Item(0, col) = "日目"
                .SetCellStyle(0, col, "Title")

                col = 7
                .Item(0, col) = "レース名"
                .SetCellStyle(0, col, "Title")

                col = 8
                .Item(0, col) = "艇" & vbCrLf & "番"
                .SetCellStyle(0, col, "Title")

                col = 9
                .Item(0, col) = "着" & vbCrLf & "順"
                .SetCellStyle(0, col, "Title")

                col = 10
                .Item(0, col) = "決まり手"
                .SetCellStyle(0, col, "Title")

                .Cols(0).Width = 50
                .Cols(1).Width = 100
                .Cols(2).Width = 70
                .Cols(3).Width = 50
                .Cols(4).Width = 70
                .Cols(5).Width = 150
                .Cols(6).Width = 60
                .Cols(7).Width = 110
                .Cols(8).Width = 30
                .Cols(9).Width = 30
                .Cols(10).Width = 100

            End With

        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub ReadShussoHyo()
        Try

            ' The LEFT JOINs keep entries that have no RaceInfo or KaisaiInfo match, and their
            ' joined columns come back NULL and show as empty text. The WHERE clause keeps rows
            ' from an earlier kaisaibi, or from the same kaisaibi with a lower raceNo, so the
            ' current race is excluded. For example, with raceNo "05" on the same day, "03" is
            ' listed and "05" is not. The IFNULL keeps unmatched rows, because a bare NULL<>'1'
            ' would filter them out.
            Dim strSQL As String = "SELECT SH.*,R.raceName,K.nichime," _
                & "K.grade,K.title,K.saishubiFlg " _
                & "FROM ShussoHyo SH " _
                & "LEFT JOIN RaceInfo R ON " _
                & "(SH.kaisaibi = R.kaisaibi AND " _
                & "SH.kaijyoNo = R.kaijyoNo AND " _
                & "SH.raceNo = R.raceNo) " _
                & "LEFT JOIN KaisaiInfo K ON " _
                & "(SH.kaisaibi = K.kaisaibi AND " _
                & "SH.kaijyoNo = K.kaijyoNo) " _
                & "WHERE SH.torokuBango=@torokuBango" _
                & " AND (SH.kaisaibi<@kaisaibi OR " _
                & "(SH.kaisaibi=@kaisaibi AND SH.raceNo<@raceNo)) " _
                & "AND IFNULL(R.chushiFlg,'')<>'1' " _
                & "ORDER BY SH.kaisaibi DESC, SH.raceNo DESC"


            Dim recCount As Integer = 0
            ' Using disposes the connection, the adapter and the table even when Fill or a grid
            ' call throws.
            Using cn As SQLiteConnection = DBManager.GetConnectDB,
                cmd As New SQLiteDataAdapter(strSQL.ToString, cn),
                dt As New DataTable

                cmd.SelectCommand.Parameters.AddWithValue("@torokuBango", If(_TorokuBango, ""))
                cmd.SelectCommand.Parameters.AddWithValue("@kaisaibi", If(_Kaisaibi, ""))
                cmd.SelectCommand.Parameters.AddWithValue("@raceNo", If(_RaceNo, ""))

                ' データセットにデータをロード
                cmd.Fill(dt)
                ' テーブル フォームにデータセットのデータを表示する

                With C1FlexGridShussoHyo
                    Dim col As Integer = 0
                    Dim row As Integer = 0

                    'フレックスグリッドの行数を設定
                    .Rows.Count = dt.Rows.Count + 1

                    ' Rows.Count is set to the result count plus the header, so data row i goes to
                    ' grid row i+1, and an empty result leaves only the header.
                    Dim i As Integer = 0

                    For i = 0 To dt.Rows.Count - 1
                        row = i + 1
                        col = 0

                        ' The No column is a running count starting at 1 and is not read from the
                        ' database.
                        .Item(row, col) = i + 1
                        .SetCellStyle(row, col, "Title")

                        col = 1
                        Dim kaisaibi As String = DBNull2Str(dt.Rows(i)("kaisaibi"))
                        ' Mid splits an eight-character kaisaibi 4/2/2, for example "YYYYMMDD"
                        ' becomes YYYY年MM月DD日. A shorter value gives empty parts instead of an
                        ' error.
                        .Item(row, col) = Mid(kaisaibi, 1, 4) & "年" _
                                            & Mid(kaisaibi, 5, 2) & "月" _
                                            & Mid(kaisaibi, 7, 2) & "日"
                        .SetCellStyle(row, col, "Output.Center.LightYellow.Black")

                        col = 2
                        .Item(row, col) = BoatRaceInfo.GetKaijyoName(DBNull2Str(dt.Rows(i)("kaijyoNo")))
                        .SetCellStyle(row, col, "Output.Center.LightYellow.Black")

                        col = 3
                        .Item(row, col) = DBNull2Str(dt.Rows(i)("raceNo")) & "R"

                        .SetCellStyle(row, col, "Output.Center.LightYellow.Black")

                        col = 4
                        Dim grade As String = DBNull2Str(dt.Rows(i)("grade"))
                        .Item(row, col) = BoatRaceInfo.GetGradeName(grade)
                        .SetCellStyle(row, col, "Output.Center.LightYellow.Black")

                        col = 5
                        .Item(row, col) = DBNull2Str(dt.Rows(i)("title"))
                        .SetCellStyle(row, col, "Output.Left.LightYellow.Black")

                        col = 6
                        Dim nichime As String = DBNull2Str(dt.Rows(i)("nichime"))
                        Dim saishubiFlg As String = DBNull2Str(dt.Rows(i)("saishubiFlg"))
                        ' saishubiFlg "1" takes precedence, so a final day shows 最終日 even when
                        ' nichime is 1. Otherwise "1" becomes 初日 and "3" becomes 3日目, and a
                        ' missing KaisaiInfo row leaves only 日目.
                        If saishubiFlg = "1" Then
                            .Item(row, col) = "最終日"
                        Else
                            If nichime = "1" Then
                                .Item(row, col) = "初日"
                            Else
                                .Item(row, col) = nichime & "日目"
                            End If
                        End If

                        .SetCellStyle(row, col, "Output.Center.LightYellow.Black")

                        col = 7
                        .Item(row, col) = DBNull2Str(dt.Rows(i)("raceName"))
                        .SetCellStyle(row, col, "Output.Left.LightYellow.Black")

                        col = 8
                        Dim teiban = DBNull2Str(dt.Rows(i)("teiban"))
                        .Item(row, col) = teiban
                        ' The style name is built from the value, for example "4" selects Teiban4,
                        ' and an empty teiban selects plain Teiban.
                        .SetCellStyle(row, col, "Teiban" & teiban)

                        col = 9
                        Dim kekkaSeiseki As String = DBNull2Str(dt.Rows(i)("kekkaSeiseki"))
                        .Item(row, col) = kekkaSeiseki
                        ' A numeric result such as "2" selects Chakujyun2, any non-numeric text
                        ' selects Chakujyun0, and an empty result selects plain Chakujyun.
                        If kekkaSeiseki <> "" Then
                            If IsNumeric(kekkaSeiseki) Then
                                .SetCellStyle(row, col, "Chakujyun" & kekkaSeiseki)
                            Else
                                .SetCellStyle(row, col, "Chakujyun0")
                            End If

                        Else
                            .SetCellStyle(row, col, "Chakujyun")
                        End If


                        col = 10
                        .Item(row, col) = DBNull2Str(dt.Rows(i)("kekkaKimarite"))
                        .SetCellStyle(row, col, "Output.Left.LightYellow.Black")


                    Next

                End With

            End Using

        Catch ex As Exception
            ' When an error occurs partway through, the grid keeps its full row count, with only
            ' the rows filled before the error.
            Call ExceptionProcess(ex)
        End Try

    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Try
            ' Close is wrapped so that an error raised while the form closes is reported through
            ' ExceptionProcess in the same way as the other handlers.
            Me.Close()
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

End Class

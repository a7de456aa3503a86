''' <summary>
''' ライブ・リプレイ映像の画面を開く
''' </summary>
Module BoatCastForm

    ''' <summary>
    ''' ライブを開く
    ''' </summary>
    Public Sub LiveOpen(pOwner As Form, pKaijyoNo As String)
        Try
            Dim frm As New LiveForm(pKaijyoNo)
            ' Show with an owner opens the form without blocking, and the form is minimized and
            ' closed along with its owner.
            frm.Show(pOwner)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' リプレイを開く（pTenji True：展示、False：本番）
    ''' </summary>
    Public Sub ReplayOpen(pOwner As Form, pKaisaibi As String, pKaijyoNo As String, pRaceNo As String, pTenji As Boolean)
        Try
            ' The first argument picks the mode, with 1 for the exhibition run and 2 for the race
            ' itself.
            Dim frm As New ReplayForm(If(pTenji, 1, 2), pKaisaibi, pKaijyoNo, pRaceNo)
            frm.Show(pOwner)
        Catch ex As Exception
            Throw
        End Try
    End Sub

End Module

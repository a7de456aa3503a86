' Lists the database files found in DBManager.DataBasePath with their sizes, and lets the user
' delete them all. The constructor fills the list once. After the user confirms, the initialize
' button deletes each matching file along with any "-wal" and "-shm" file beside it. It then calls
' DBManager.CheckCreateTable and closes the dialog with OK. Cancel closes it with Cancel.
Imports System.IO
Friend Class DataBaseMaintenanceForm
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Icon = My.Resources.SoftIcon

        SetSize()

    End Sub

    ''' <summary>一覧の作成</summary>
    Private Sub SetSize()
        Try
            Me.lstvwDB.Items.Clear()
            Me.lstvwDB.Columns.Clear()
            Me.lstvwDB.Columns.Add(text:="データベース", width:=250, textAlign:=HorizontalAlignment.Left)
            Me.lstvwDB.Columns.Add(text:="サイズ", width:=200, textAlign:=HorizontalAlignment.Right)
            ' Only files whose names end in "." plus DATABASE_EXTENSION are listed, and only from
            ' the top level of the folder, not its subfolders.
            For Each filePath As String In Directory.GetFiles(path:=DBManager.DataBasePath, searchPattern:="*." & DBManager.DATABASE_EXTENSION)
                Dim fileInfo As New FileInfo(fileName:=filePath)
                Dim fileList As String() = {
                    Path.GetFileName(path:=filePath),
                    FormatNumber((fileInfo.Length / 1024), 0) & " KB"
                }
                Me.lstvwDB.Items.Add(value:=New ListViewItem(fileList))
            Next
        Catch ex As Exception
            ' Because this runs from the constructor, any error here reaches the code that creates
            ' the form.
            Throw
        End Try
    End Sub

    ''' <summary>ボタン表示切替</summary>
    Private Sub ButtonState(pEnable As Boolean)
        Try
            Me.BtnInitDB.Enabled = pEnable
            Me.BtnCancel.Enabled = pEnable
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>キャンセル</summary>
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Try
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>初期化実行</summary>
    Private Sub BtnInitDB_Click(sender As Object, e As EventArgs) Handles BtnInitDB.Click
        Try
            ' Both buttons stay disabled during the confirmation and deletion to stop a second
            ' click from starting again. Finally turns them back on, whether the user answers No,
            ' the work succeeds, or it fails.
            ButtonState(False)
            If MessageBox.Show(owner:=Me, text:="全てのデータが削除されますが、よろしいですか？", caption:=AppProgramAdmin.APP_TITLE, buttons:=MessageBoxButtons.YesNo, icon:=MessageBoxIcon.Question) = DialogResult.Yes Then
                'データベースを物理削除する。
                For Each path As String In Directory.GetFiles(DBManager.DataBasePath, "*." & DBManager.DATABASE_EXTENSION)
                    File.Delete(path:=path)
                    For Each extension As String In {"-wal", "-shm"}
                        If File.Exists(path:=path & extension) Then File.Delete(path:=path & extension)
                    Next
                Next
                ' This call is reached only if every delete succeeded. If any delete throws, the
                ' rest are skipped, ExceptionProcess handles the error, and the dialog stays open.
                DBManager.CheckCreateTable()
                MessageBox.Show(owner:=Me, text:="初期化が完了しました", caption:=AppProgramAdmin.APP_TITLE, buttons:=MessageBoxButtons.OK, icon:=MessageBoxIcon.Information)
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        Finally
            ButtonState(True)
        End Try
    End Sub

End Class

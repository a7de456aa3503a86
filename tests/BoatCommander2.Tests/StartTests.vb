Imports System.Data.SQLite
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

''' <summary>The start: user registration against the licence stand-in (always refuses), and the database (DBManager).</summary>
Public Class StartTests
    Implements IDisposable

    ''' <summary>
    ''' A GUID in "N" format gives each test instance its own folder, so tests never share a
    ''' database file.
    ''' </summary>
    Private ReadOnly _Dir As String = Path.Combine(Path.GetTempPath(), "bc2start" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' DataBasePath is shared and static, which is safe only because the assembly disables
        ' parallel test runs.
        DBManager.DataBasePath = _Dir
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Directory.Delete throws on a missing folder, and the registration tests never create
        ' one.
        If Directory.Exists(_Dir) Then Directory.Delete(_Dir, True)
    End Sub

    ' 登録ボタンを押した後の登録画面
    Private Shared Function Register(pUserId As String, pSerial As String) As UserInfoRegistrationForm
        Dim frm As New UserInfoRegistrationForm
        ' The form is shown first because PerformClick does nothing on a button that cannot be
        ' selected, such as one on a hidden form.
        frm.Show()
        frm.TxtUserID.Text = pUserId
        frm.TxtSerialNo.Text = pSerial
        frm.BtnOK.PerformClick()
        Return frm
    End Function

    <Fact>
    Public Sub Registration_RefusedByLicenceServer_ShowsReasonAndStaysOpen()
        StubServer.EnsureStarted()
        Using frm = Register("user01", "SERIAL-0001")
            ' The refusal text reaches LblMsg, and the form stays open without an OK result, so
            ' the user can try again.
            Assert.Equal("このライセンスは無効になっています。管理者にお問い合わせください。", frm.LblMsg.Text)
            Assert.NotEqual(DialogResult.OK, frm.DialogResult)
            Assert.True(frm.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Registration_EmptyUserId_AsksForItWithoutServerCall()
        ' The value is cleared first because an earlier test may have left a message in this
        ' shared field.
        AppProgramAdmin.LicenseFailureMessage = ""
        ' A user ID of only blanks counts as empty.
        Using frm = Register("  ", "SERIAL-0001")
            Assert.Equal("ユーザーIDを入力してください。", frm.LblMsg.Text)
            ' AuthenticateCommander sets this first thing, so it stays empty only without a call
            Assert.Equal("", AppProgramAdmin.LicenseFailureMessage)
            Assert.True(frm.Visible)
        End Using
    End Sub

    Private Shared Function Scalar(pConn As SQLiteConnection, pSql As String) As Object
        Using cmd = pConn.CreateCommand()
            cmd.CommandText = pSql
            ' ExecuteScalar returns the first column of the first row, and the CREATE and INSERT
            ' calls ignore this result.
            Return cmd.ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub CheckCreateTable_EmptyFolder_CreatesFileAndEveryTable()
        ' The folder does not exist yet, so this call must create both the folder and the file.
        DBManager.CheckCreateTable()

        Assert.Single(Directory.GetFiles(_Dir, "*." & DBManager.DATABASE_EXTENSION))
        Using cn = DBManager.GetConnectDB()
            For Each t In {"KaisaiInfo", "RaceInfo", "ShussoHyo", "FanTecho", "ComputerizedPrediction", "Kaime", "ShushiHyo", DBManager.TABLE_KONYURIREKI}
                ' SQLite returns COUNT(*) as Int64, hence 1L.
                Assert.Equal(1L, Scalar(cn, "SELECT COUNT(*) FROM sqlite_master WHERE type='table' AND name='" & t & "'"))
            Next
            ' This count must change whenever a RaceInfo column is added.
            Assert.Equal(65L, Scalar(cn, "SELECT COUNT(*) FROM pragma_table_info('RaceInfo')"))
        End Using
    End Sub

    <Fact>
    Public Sub CheckCreateTable_TableLacksColumn_AddsItAndKeepsRows()
        ' SQLite can create the database file but not its folder.
        Directory.CreateDirectory(_Dir)
        Using cn = DBManager.GetConnectDB()
            Scalar(cn, "CREATE TABLE ShussoHyo (kaisaibi TEXT, kaijyoNo TEXT, raceNo TEXT, teiban TEXT)")
            Scalar(cn, "INSERT INTO ShussoHyo VALUES ('20240101','01','01','1')")
        End Using

        DBManager.CheckCreateTable()

        Using cn = DBManager.GetConnectDB()
            Assert.Equal(1L, Scalar(cn, "SELECT COUNT(*) FROM pragma_table_info('ShussoHyo') WHERE name='konsetsu72'"))
            ' The old row survives, so missing columns are added in place and the table is not
            ' recreated.
            Assert.Equal("1", Scalar(cn, "SELECT teiban FROM ShussoHyo WHERE kaisaibi='20240101'"))
        End Using
    End Sub

    <Fact>
    Public Sub GetConnectDB_SecondConnectionReadsDuringWriteAndWaitsToWrite()
        DBManager.CheckCreateTable()
        Const INS As String = "INSERT INTO ShushiHyo (kaisaibi,kaijyoNo,raceNo,toshiKin) VALUES ('20240101','01','{0}',100)"
        Using cn1 = DBManager.GetConnectDB(), cn2 = DBManager.GetConnectDB()
            Dim writer As Task
            Using trn = cn1.BeginTransaction()
                Scalar(cn1, String.Format(INS, "01"))
                ' The reader is not blocked by the open write, and does not see it yet
                Assert.Equal(0L, Scalar(cn2, "SELECT COUNT(*) FROM ShushiHyo"))
                ' The second writer waits for the first instead of failing with "database is locked"
                writer = Task.Run(Sub() Scalar(cn2, String.Format(INS, "02")))
                ' After 500 ms the second insert must still be pending, which shows it is waiting
                ' on the lock and has not failed.
                Thread.Sleep(500)
                Assert.False(writer.IsCompleted)
                trn.Commit()
            End Using
            ' The commit frees the lock, and the waiting insert gets up to ten seconds to finish.
            Assert.True(writer.Wait(10000))
            Assert.Equal(2L, Scalar(cn1, "SELECT COUNT(*) FROM ShushiHyo"))
        End Using
    End Sub

End Class

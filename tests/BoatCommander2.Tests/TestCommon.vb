Imports System.IO
Imports System.Threading
Imports System.Threading.Tasks
Imports System.Windows.Forms

''' <summary>What the job tests share: a fresh database, the test day loaded through the program's own GetData, and answering message boxes.</summary>
Public Module TestCommon
    ''' <summary>The day the stand-in's test data holds (data/racedata/20261215).</summary>
    Public Const TEST_DAY As String = "20261215"

    ''' <summary>Points DBManager at a new empty folder and creates the tables, as the start does.</summary>
    Public Sub NewDatabase()
        DBManager.DataBasePath = Path.Combine(Path.GetTempPath(), "bc2test" & Guid.NewGuid().ToString("N"))
        DBManager.CheckCreateTable()
    End Sub

    ''' <summary>A new database holding TEST_DAY as the start loads it: ConfirmData, then the deadline update.</summary>
    Public Sub LoadTestDay()
        StubServer.EnsureStarted()
        NewDatabase()
        Dim g As New GetData
        WaitTask(g.ConfirmData(TEST_DAY))
        g.UpdateDeadLineTimeShoriStart(TEST_DAY)
    End Sub

    ''' <summary>Waits for a task while pumping the UI messages its continuations may need; rethrows its error.</summary>
    Public Sub WaitTask(pTask As Task)
        Do Until pTask.IsCompleted
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        pTask.GetAwaiter().GetResult()
    End Sub

    ''' <summary>The texts of one grid row's cells, in the columns given.</summary>
    Public Function Cells(pGrid As C1.Win.C1FlexGrid.C1FlexGridBase, pRow As Integer, ParamArray pCols() As Integer) As String()
        Return pCols.Select(Function(c) CStr(pGrid(pRow, c))).ToArray()
    End Function

    ''' <summary>A left click at the centre of a grid cell, as the mouse gives it (the grid takes MouseRow / MouseCol from its position).</summary>
    Public Sub ClickCell(pGrid As C1.Win.C1FlexGrid.C1FlexGridBase, pRow As Integer, pCol As Integer)
        Dim rc = pGrid.GetCellRect(pRow, pCol)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, rc.X + rc.Width \ 2, rc.Y + rc.Height \ 2, 0)
        For Each m In {"OnMouseMove", "OnMouseDown", "OnClick", "OnMouseClick", "OnMouseUp"}
            GetType(Control).GetMethod(m, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(pGrid, {e})
        Next
    End Sub

    ''' <summary>Runs pAction and closes every message box it shows with its default button (or Cancel); returns the boxes' texts.</summary>
    Public Function Answer(pAction As Action, Optional pCancel As Boolean = False) As List(Of String)
        Dim texts As New List(Of String)
        Using t As New Windows.Forms.Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If f.GetType().Name = "MessageBoxForm" AndAlso Not f.InvokeRequired Then
                                           Dim fi = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                           texts.Add(If(fi Is Nothing, f.Text, CStr(fi.GetValue(f))))
                                           If pCancel AndAlso f.CancelButton IsNot Nothing Then f.CancelButton.PerformClick() Else f.AcceptButton.PerformClick()
                                           Exit For
                                       End If
                                   Next
                               End Sub
            t.Start()
            pAction()
        End Using
        Return texts
    End Function

    ''' <summary>Answers each form T that opens during pAction with pAnswer, closes it if it is still open, and returns the message boxes' texts (see Answer).
    ''' A failure in pAnswer is thrown after pAction; so is a T that never opened.</summary>
    Public Function Dialog(Of T As Form)(pAnswer As Action(Of T), pAction As Action) As List(Of String)
        Dim done As New HashSet(Of Form)
        Dim err As Exception = Nothing
        Dim texts As List(Of String)
        Using tm As New Windows.Forms.Timer With {.Interval = 100}
            AddHandler tm.Tick, Sub()
                                    Dim found As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible AndAlso Not done.Contains(f))
                                    If found Is Nothing Then Return
                                    done.Add(found)
                                    Try
                                        pAnswer(found)
                                    Catch ex As Exception
                                        err = ex
                                    End Try
                                    If found.Visible Then found.Close()
                                End Sub
            tm.Start()
            texts = Answer(pAction)
        End Using
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
        Xunit.Assert.True(done.Count > 0, GetType(T).Name & " did not open")
        Return texts
    End Function
End Module

' Mono の WindowsFormsSynchronizationContext は最初にフォームを作ったスレッドへ Post し、xunit の文脈はスレッドプールへ Post する。
' プログラムの Await の続きをこのテストの UI スレッドへ戻す（プログラムの起動時と同じ）。
Public NotInheritable Class UiContext
    Inherits SynchronizationContext
    Implements IDisposable
    Private ReadOnly _Ctl As New Control
    Private ReadOnly _Old As SynchronizationContext = Current
    Private ReadOnly _OldAuto As Boolean = WindowsFormsSynchronizationContext.AutoInstall
    Public Sub New()
        Dim h = _Ctl.Handle
        WindowsFormsSynchronizationContext.AutoInstall = False
        SetSynchronizationContext(Me)
    End Sub
    Public Overrides Sub Post(d As SendOrPostCallback, state As Object)
        _Ctl.BeginInvoke(d, state)
    End Sub
    Public Overrides Sub Send(d As SendOrPostCallback, state As Object)
        _Ctl.Invoke(d, state)
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        SetSynchronizationContext(_Old)
        WindowsFormsSynchronizationContext.AutoInstall = _OldAuto
        _Ctl.Dispose()
    End Sub
End Class

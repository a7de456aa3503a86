' Turns an exception and its nested causes into indented text and shows it in an error box. Each
' non-aggregate exception becomes one line of type, message and method name, indented two spaces
' per inner-exception level.
Imports System.Text

Module ErrorModule
    Public Function GetExceptionDetail(ByVal pEx As Exception) As String
        Dim sb As New StringBuilder("")
        AppendExceptionDetail(sb, pEx, 0)
        Return sb.ToString
    End Function

    Private Sub AppendExceptionDetail(ByRef pSb As StringBuilder, ByVal pEx As Exception, ByVal pLevel As Integer)
        ' Only levels 0 to 5 are written; deeper inner exceptions are dropped.
        If (pEx Is Nothing OrElse pLevel > 5) Then Exit Sub

        Select Case True
            Case TypeOf pEx Is AggregateException
                ' 何もせず'

            Case Else
                ' The first line gets no break or indent; level 2 gets four spaces.
                If pSb.Length > 0 Then
                    pSb.Append(vbCrLf)
                    pSb.Append(New String(" "c, pLevel * 2))
                End If
                pSb.Append(pEx.GetType().Name).Append(" : ").Append(pEx.Message)
                If pEx.TargetSite IsNot Nothing Then pSb.Append(" （").Append(pEx.TargetSite.Name).Append("）")
        End Select

        Select Case True
            Case TypeOf pEx Is AggregateException
                For Each tmpEx As Exception In DirectCast(pEx, AggregateException).Flatten().InnerExceptions
                    ' The level is not raised, so flattened inner exceptions sit at the
                    ' aggregate's own indent.
                    AppendExceptionDetail(pSb, tmpEx, pLevel)
                Next
            Case Else
                If pEx.InnerException IsNot Nothing Then
                    AppendExceptionDetail(pSb, pEx.InnerException, pLevel + 1)
                End If
        End Select
    End Sub

    Public Sub ExceptionProcess(ByVal pEx As Exception)
        Try
            ' If showing the box throws, End stops the application.
            MessageBox.Show(GetExceptionDetail(pEx), AppProgramAdmin.APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            End
        End Try
    End Sub
End Module

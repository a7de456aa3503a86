Option Strict On
Option Explicit On

Imports Microsoft.Win32

''' <summary>
''' レジストリカレントユーザー取得・設定クラス
''' 値は HKEY_CURRENT_USER\Software\&lt;会社キー&gt;\&lt;アプリキー&gt;\&lt;サブキー&gt; に文字列で置く。
''' サブキーは "Settings\IndexNumber" のように階層を含んでよい。
''' </summary>
Public Class RegistryCom

    ''' <summary>
    ''' Set only in the constructor, and every key path is built from these two fields plus the
    ''' caller's subkey.
    ''' </summary>
    Private _CompanyKey As String
    Private _AppKey As String

    Public Sub New(ByVal pCompanyKey As String, ByVal pAppKey As String)
        _CompanyKey = pCompanyKey
        _AppKey = pAppKey
    End Sub

    Private Function GetKeyPath(ByVal pSubKey As String) As String
        ' For example, company "A", app "B" and subkey "Settings\IndexNumber" give
        ' Software\A\B\Settings\IndexNumber.
        Return "Software\" & _CompanyKey & "\" & _AppKey & "\" & pSubKey
    End Function

    ''' <summary>
    ''' 値を取得する。キーまたは値が無い場合は pDefault を返す（書き戻さない）
    ''' </summary>
    Public Function GetCurrentUserRegistry(ByVal pSubKey As String, ByVal pName As String, ByVal pDefault As String) As String
        Try
            ' OpenSubKey opens the key read-only and gives Nothing for a missing key, so reading
            ' never creates keys.
            Using regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(GetKeyPath(pSubKey))
                If regKey Is Nothing Then Return pDefault
                Dim value As Object = regKey.GetValue(pName)
                If value Is Nothing Then Return pDefault
                ' Values of any stored kind come back as text, and callers such as CInt parse
                ' them.
                Return value.ToString
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' 値を文字列で設定する。キーが無ければ作る
    ''' </summary>
    Public Sub SaveCurrentUserRegistry(ByVal pSubKey As String, ByVal pName As String, ByVal pValue As String)
        Try
            ' CreateSubKey creates any missing levels and opens the key writable, so the first
            ' save needs no setup.
            Using regKey As RegistryKey = Registry.CurrentUser.CreateSubKey(GetKeyPath(pSubKey))
                regKey.SetValue(pName, pValue, RegistryValueKind.String)
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class

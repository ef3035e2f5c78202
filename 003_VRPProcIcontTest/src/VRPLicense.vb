''' <summary>
''' Decides whether the add-in may run by finding the installed package in the registry and asking a
''' native checker library for a status, where 0 or more means success and negative values mean
''' failure. vrpCheckLicense picks which package to try from the comma-separated add-on names, and
''' vrpCheckPasswd maps that choice to a registry key. vrpCheckPasswdCore then reads the major
''' version and install root, loads the library, calls its exported function and returns the raw
''' status. vrpCheckLicense turns that status into the code the host expects and sends a message to
''' the host's message window for each failure.
''' </summary>
Module VRPLicense
    Private Const PACKAGE_NAME As String = "Visual R Platform"
    Private Const PACKAGE_NAME_RUNTIME As String = "Visual R Platform Runtime"
    Private Const PACKAGE_REGKEY As String = "SOFTWARE\MivaRen.\Visual R Platform\INFO"
    Private Const PACKAGE_REGKEY_RUNTIME As String = _
        "SOFTWARE\MivaRen.\Visual R Platform\RUNTIME"
    Private Const VAP_REGKEY As String = _
        "SOFTWARE\MivaRen.\Visual Analytics Platform\INFO"

    ''' <summary>
    ''' Delegate shape used to call the export: stdcall, taking the major version and the registry
    ''' key path, and returning the status integer.
    ''' </summary>
    <System.Runtime.InteropServices.UnmanagedFunctionPointer(System.Runtime.InteropServices.CallingConvention.StdCall)> _
    Private Delegate Function CheckPasswd( _
    ByVal version As String, _
    ByVal path As String) As Integer
    Private Declare Function LoadLibrary Lib "kernel32" Alias "LoadLibraryA" (ByVal dllToLoad As String) As IntPtr
    Private Declare Function GetProcAddress Lib "kernel32" (ByVal hModule As IntPtr, ByVal procedureName As String) As IntPtr
    Private Declare Function FreeLibrary Lib "kernel32" (ByVal hModule As IntPtr) As Boolean

    Private Sub showMessage(ByVal msgWindow As Object, ByVal msg As String)

        ' A Nothing message is skipped. msgWindow is late-bound, so it must provide prtMessage at
        ' run time.
        If Not msg Is Nothing Then
            'vs6用
            msgWindow.prtMessage(msg)

        End If

    End Sub
    Private Function vrpCheckPasswdCore(ByVal key As String) As Integer
        Dim dll As IntPtr
        Dim ProcAddress As IntPtr
        Dim reg As Microsoft.Win32.RegistryKey
        Dim tmp As String
        Dim versions() As String

        reg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key, False)
        If reg Is Nothing Then
            Return -3
        End If

        Dim version As String = CType(reg.GetValue("VERSION"), String)
        reg.Close()
        ' -3 covers both a missing key and an empty VERSION value.
        If version Is Nothing OrElse version.Length = 0 Then
            Return -3
        End If

        If version.Length > 0 Then
            ' Keeps only the part before the first dot, so 3.2.1 is passed on as 3.
            versions = version.Split(".")
            version = versions(0)
        End If

        reg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey( _
            VAP_REGKEY, False)
        If reg Is Nothing Then
            Return -4
        End If
        tmp = CType(reg.GetValue("ROOTDIR"), String)
        reg.Close()
        If tmp Is Nothing OrElse Len(tmp) = 0 Then
            Return -4
        End If

        'clr(ex vs6)のdllを直接叩く場合、以下のコードになる。
        Try
            ' The ROOTDIR value of the second key supplies the folder, and LoadLibraryA takes the
            ' path as an ANSI string.
            dll = LoadLibrary(String.Format("{0}\Cmd\vmsTools.dll", tmp))
            If dll = IntPtr.Zero Then
                Return -4

            End If
            ProcAddress = GetProcAddress(dll, "CheckPasswd")

            If ProcAddress = IntPtr.Zero Then
                Return -4
            End If
            Dim objProcedure As CheckPasswd = CType(Runtime.InteropServices.Marshal.GetDelegateForFunctionPointer(ProcAddress, GetType(CheckPasswd)), CheckPasswd)
            ' The checker receives the major version and the registry key path that was read
            ' above, and its result is returned unchanged. The Finally block frees the library
            ' afterwards.
            Return objProcedure(version, key)
        Finally
            FreeLibrary(dll)
        End Try
    End Function

    ''/ Visual R Platform Add-In パスワードチェック (型番)
    ''/  return   0 以上   ・・・  残り日数
    ''/          -1        ・・・  ユーザーキーエラー
    ''/          -2        ・・・  シリアル番号不正
    ''/          -3        ・・・  バージョン情報が見つからない
    ''/          -4        ・・・  パスが見つからない
    Public Function vrpCheckPasswd( _
           ByVal isRuntime As Boolean) As Integer
        Dim key As String
        If isRuntime Then
            key = PACKAGE_REGKEY_RUNTIME
        Else
            key = PACKAGE_REGKEY
        End If
        Return vrpCheckPasswdCore(key)
    End Function

    Public Function vrpCheckLicense( _
           ByVal addonNames As String, ByRef msgWindow As Object) As Integer
        Dim code As Integer
        If addonNames Is Nothing Then
            Return 999
        End If

        ' Names must match the constants exactly, because the split pieces are not trimmed: "A, B"
        ' gives " B" as the second name.
        Dim adds() As String = addonNames.Split(",")
        Dim reterr As Integer = -1000

        ' The full package is tried first. The runtime key is tried only if the full package was
        ' not listed or returned a negative status. If neither name is listed, reterr stays -1000.
        If Array.IndexOf(adds, PACKAGE_NAME) > -1 Then
            reterr = vrpCheckPasswd(False)
        End If
        If reterr < 0 And _
            Array.IndexOf(adds, PACKAGE_NAME_RUNTIME) > -1 Then
            reterr = vrpCheckPasswd(True)
        End If


        ' -1000 (no package listed) gives 101, -3 or -4 (install data not found) gives 201, and -1
        ' or -2 (licence rejected) gives 202. Zero or above is success, and any other value gives
        ' 999, as does a Nothing addonNames.
        Select Case reterr
            Case -1000
                showMessage(msgWindow, "実行するには Visual R Platform の利用設定が必要です。")
                code = 101
            Case -4, -3
                showMessage(msgWindow, "Visual R Platform のライセンス情報が取得できませんでした。")
                code = 201
            Case -2, -1
                showMessage(msgWindow, "Visual R Platform のライセンス情報が正しくありません。")
                code = 202
            Case 0 To Integer.MaxValue
                code = 0 'no error
            Case Else
                code = 999 ' internal error
        End Select
        Return code
    End Function
End Module

' Checks the license in several steps. It reads the package version from a registry key under
' HKEY_LOCAL_MACHINE and finds the host install root from another key. It then loads vmsTools.dll
' from that root's Cmd folder and calls the DLL's exported CheckPasswd with the major version and
' the key path. vrpCheckLicense chooses which key to check from a comma-separated list of names,
' then maps the negative internal codes to its own return codes and messages.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Module VRPLicense

    Private Const PACKAGE_NAME = "Visual R Platform"
    Private Const PACKAGE_NAME_RUNTIME = "Visual R Platform Runtime"

    Private Const PACKAGE_REGKEY = "SOFTWARE\MivaRen.\Visual R Platform\INFO"
    Private Const PACKAGE_REGKEY_RUNTIME = "SOFTWARE\MivaRen.\Visual R Platform\RUNTIME"
    Private Const VAP_REGKEY = "SOFTWARE\MivaRen.\Visual Analytics Platform\INFO"

    ''' <summary>
    ''' The ANSI entry point is used, so the DLL path is passed as an ANSI string.
    ''' </summary>
    Private Declare Function LoadLibrary Lib "kernel32" Alias "LoadLibraryA" (ByVal dllToLoad As String) As IntPtr

    Private Declare Function GetProcAddress Lib "kernel32" (ByVal hModule As IntPtr, ByVal procedureName As String) As IntPtr

    Private Declare Function FreeLibrary Lib "kernel32" (ByVal hModule As IntPtr) As Boolean

    Private Sub showMessage(ByVal msgWindow As Object, ByVal msg As String)
        If (msg IsNot Nothing) Then
            msgWindow.prtMessage(msg)
        End If
    End Sub

    ''' <summary>
    ''' Returns -3 when the package key or its VERSION value is missing or empty, -4 when the host
    ''' key, ROOTDIR, the DLL or its export is missing, and otherwise the DLL's own result. Only the
    ''' part before the first dot of the version is passed; for example, 3.2.1 becomes 3.
    ''' </summary>
    Private Function vrpCheckPasswdCore(ByVal key As String) As Integer
        Dim hImage As IntPtr = Nothing
        Dim hProc As IntPtr

        Dim vrpReg As RegistryKey = Registry.LocalMachine.OpenSubKey(key, False)

        If vrpReg Is Nothing Then
            Return -3
        End If

        Dim VRPVER As String = CType(vrpReg.GetValue("VERSION"), String)
        vrpReg.Close()

        If VRPVER Is Nothing OrElse VRPVER.Length = 0 Then
            Return -3
        End If

        If VRPVER.Length > 0 Then
            Dim valueList() As String
            valueList = VRPVER.Split(New [Char]() {"."c})
            VRPVER = valueList(0)
        End If

        Dim vapRegKey As RegistryKey = Registry.LocalMachine.OpenSubKey(VAP_REGKEY, False)
        If (vapRegKey Is Nothing) Then
            Return (-4)
        End If
        Dim ROOTDIR As String = CType(vapRegKey.GetValue("ROOTDIR"), String)
        vapRegKey.Close()

        If ROOTDIR Is Nothing OrElse Len(ROOTDIR) = 0 Then
            Return (-4)
        End If

        Try

            Dim passwdFunc As CheckPasswd

            hImage = LoadLibrary(String.Format("{0}\Cmd\vmsTools.dll", ROOTDIR))
            If hImage = IntPtr.Zero Then

                Return (-4)
            End If

            hProc = GetProcAddress(hImage, "CheckPasswd")
            If hProc = IntPtr.Zero Then

                Return (-4)
            End If

            passwdFunc = CType(Marshal.GetDelegateForFunctionPointer(hProc, GetType(CheckPasswd)), CheckPasswd)

            Return passwdFunc(VRPVER, key)

        Finally

            ' Runs on every exit from the Try block, including the early -4 returns.
            FreeLibrary(hImage)
        End Try
    End Function

    Function vrpCheckPasswd(ByVal isRuntime As Boolean) As Integer

        If isRuntime Then
            Return vrpCheckPasswdCore(PACKAGE_REGKEY_RUNTIME)
        Else
            Return vrpCheckPasswdCore(PACKAGE_REGKEY)
        End If

    End Function

    '処理パッケージのAddONとして利用ライセンスチェック
    'addonNames: ライセンスをチェックするAddOn名（複数可, カンマ区切り, 省略可）
    'msgWindow:  エラーレポート用にVMSオブジェクトを設定する
    'RetVal:    ライセンスを取得できた場合, 0
    '           ライセンスが正しくない場合, 101～199
    '           ライセンスが不正の場合, 201～299
    Public Function vrpCheckLicense(ByVal addonNames As String, ByRef msgWindow As Object) As Integer
        If (addonNames Is Nothing) Then
            Return 999
        End If

        ' Names are split on commas without trimming, so each must match a package name exactly,
        ' with no surrounding spaces.
        Dim lics() As String = addonNames.Split(New Char() {","c})

        ' -1000 marks that neither package name was listed.
        Dim err As Integer = -1000

        If Array.IndexOf(lics, PACKAGE_NAME) > -1 Then
            err = vrpCheckPasswd(False)
        End If

        ' The runtime key is checked only when the full package was not listed or its check
        ' returned a negative code.
        If err < 0 And Array.IndexOf(lics, PACKAGE_NAME_RUNTIME) > -1 Then
            err = vrpCheckPasswd(True)
        End If

        ' A negative code outside the cases below, such as -5, falls through to 999 without a
        ' message.
        Select Case err
            Case -1000
                'RS owner なし
                showMessage(msgWindow, "実行するには Visual R Platform の利用設定が必要です。")
                Return 101

            Case -4, -3
                'regkey なし、または Rs_Opex レジストリなし
                showMessage(msgWindow, "Visual R Platform のライセンス情報が取得できませんでした。")
                Return 201

            Case -2, -1
                '有効期限キーがない、または期限切れ
                showMessage(msgWindow, "Visual R Platform のライセンス情報が正しくありません。")
                Return 202

            Case Is >= 0
                '正常
                Return 0
        End Select

        Return 999
    End Function

    ''' <summary>
    ''' StdCall must match the exported function's calling convention for the delegate created from
    ''' its address.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)> _
    Private Delegate Function CheckPasswd(ByVal version As String, ByVal path As String) As Integer

End Module

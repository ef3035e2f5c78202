' Adapts a hierarchical clustering icon to a late-bound host object. It keeps the host and hands
' it to a settings form. It forwards loading, showing, running, result clearing and graph viewing
' to that form, and copies each dialog or run outcome into the host's runisOK flag. initSet must
' be called first, because it stores the host that later calls dereference. It also supplies the
' popup menu whose export entry RunMenu handles, the icon file name, the help context and the
' license check.
Imports VRPCore
Imports VRPCore.VRPLog
Public Class RHClust
    ''' <summary>
    ''' The host is held as Object, so its members are bound at run time; it is Nothing until
    ''' initSet runs.
    ''' </summary>
    Private _vmsObj As Object
    Private _form As RHClustForm

    Public Sub New()
        _form = New RHClustForm
    End Sub

    ''' <summary>
    ''' The form receives the host and this adapter before initIconData runs. The input and output
    ''' names, counts and flags are read from the form's vars only after that, and the help file
    ''' path is the host's systemRoot plus a fixed relative path.
    ''' </summary>
    Public Sub initSet(ByVal vmsObj As Object)
        _vmsObj = vmsObj
        file.init()
        _form.setVMSObj(vmsObj)
        _form.setVAPIntf(Me)
        _form.initIconData()
        _vmsObj.setIOInfo_v2(_form.vars.i.count, _form.vars.i.names, _form.vars.i.changable, _
                            _form.vars.o.count, _form.vars.o.names, True, _
                            getIconImageName, getHelpContext, _
                            _vmsObj.systemRoot & "\help\Visual R Platform\VRPHELP.chm")
    End Sub

    ''' <summary>
    ''' Publishes the input and output info again, this time passing the output list's own changable
    ''' flag rather than the fixed True used in initSet, then returns the form's load result.
    ''' </summary>
    Public Function loadObject(ByRef vmsObj As Object) As Boolean
        _vmsObj.setIOInfoS(_form.vars.i.count, _form.vars.i.names, _form.vars.i.changable, _
                           _form.vars.o.count, _form.vars.o.names, _form.vars.o.changable)
        Return _form.loadObject()
    End Function

    Public Function show() As Boolean
        ' Keeps the dialog above other windows; only an OK result counts as success, so Cancel or
        ' closing the window sets runisOK to False.
        _form.TopMost = True
        If _form.ShowDialog() = Windows.Forms.DialogResult.OK Then
            _vmsObj.runisOK = True
            Return True
        Else
            _vmsObj.runisOK = False
            Return False
        End If
    End Function

    Public Function run() As Boolean
        ' The form performs the run, and its result is mirrored into runisOK so the host sees the
        ' same outcome as the caller.
        Dim ret As Boolean = _form.run
        _vmsObj.runisOK = ret
        Return ret
    End Function

    Public Sub forgetResult(ByVal vmsObj As Object)
        _form.forgetResult(vmsObj)
    End Sub

    Public Sub getNewPopupMenu(ByRef nMenuList As Integer, ByRef menuList() As Short, _
                                 ByRef menuCaptionList() As String, ByRef menuVisibleFG() As Boolean)
        ' The arrays are sized to nMenuList and filled from index 1, so index 0 stays unused. The
        ' first entry is the separator line, the second the export command.
        nMenuList = 2
        ReDim menuList(nMenuList)
        menuList(1) = 17
        menuList(2) = 12
        ReDim menuCaptionList(nMenuList)
        menuCaptionList(1) = ""
        menuCaptionList(2) = "Rソースエクスポート"
        ReDim menuVisibleFG(nMenuList)
        menuVisibleFG(1) = True
        menuVisibleFG(2) = True
    End Sub

    Public Function RunMenu(ByVal Caption As String) As Boolean
        ' This caption must match menuCaptionList(2) exactly, or the export never runs. The
        ' function returns True whatever happens.
        If Caption = "Rソースエクスポート" Then
            Dim vrpNet As New VRPNetwork
            Dim outScriptFullPath As String = ""

            If vrpNet.ExportPrjFlowToRScript(_vmsObj, outScriptFullPath) Then
                _vmsObj.printMsgToVMS(String.Format("Rスクリプトが({0})にエクスポートされました", outScriptFullPath))
            End If
        End If
        Return True
    End Function

    Public Function paramFormCancelIsPushed() As Boolean
        Return False
    End Function

    Protected Function getIconImageName() As String
        Return "VRP_hierarchical_clustering.ico"
    End Function
    Protected Function getHelpContext() As String
        Return "9116"
    End Function

    Public Function checkLicense(ByVal addonNames As String, ByRef msgWindow As Object) As Integer
        Return vrpCheckLicense(addonNames, msgWindow)
    End Function

    Private Function getIfoPath() As String
        ' Returns the host's info file path with backslashes turned into forward slashes; unlike
        ' getSystemUserRootDir, a failing host call propagates to the caller.
        Return _vmsObj.getMyInfoFile.ToString.Replace("\", "/")
    End Function

    Public Function getSystemUserRootDir() As String
        ' On any exception the failing call is logged with the file and line from
        ' StackFrame(True), which are available only when debug symbols exist, and an empty string
        ' is returned.
        Try
            Return _vmsObj.systemUserRoot.ToString.Replace("\", "/")
        Catch ex As Exception
            Dim sf As New System.Diagnostics.StackFrame(True)
            file.errLn(String.Format("vmsObj.systemUserRoot() failed. [{0}:{1}]", _
                                     sf.GetFileName(), sf.GetFileLineNumber()))
        End Try
        Return ""
    End Function

    'グラフ表示機能の有無
    Public Function hasViewer() As Boolean
        Return True
    End Function

    'グラフ表示
    Public Sub View(ByVal vdmNodeKey As Short)
        _form.enableGraphShowTimer(vdmNodeKey)
    End Sub

End Class

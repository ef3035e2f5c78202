' Entry object the host calls for the t-test icon: initSet receives the host object, and
' loadObject, show, run and forgetResult are passed on to one RtTestForm, with outcomes reported
' back on the host object. initSet must run before loadObject, show, run or RunMenu, since they
' use _vmsObj, which only initSet sets. show and run both copy their outcome into runisOK. The
' popup menu built by getNewPopupMenu is answered by RunMenu using only the caption text.
Imports VRPCore

Public Class RtTest
    Private _vmsObj As Object
    Private _form As New RtTestForm
    Public Sub New()
    End Sub
    Public Sub initSet(ByVal vmsObj As Object)
        _vmsObj = vmsObj
        VRPLog.init(vmsObj)
        _form.setVMSObj(vmsObj)
        _form.setVAPIntf(Me)
        ' initIconData must run first, because setIOInfo_v2 reads the input and output counts and
        ' names from the form's vars.
        _form.initIconData()
        _vmsObj.setIOInfo_v2( _
            _form.vars.i.count, _
            _form.vars.i.names, _
            _form.vars.i.changable, _
            _form.vars.o.count, _
            _form.vars.o.names, _
            True, _
            getIconImageName(), _
            getHelpContext(), _
            _vmsObj.systemRoot & "\help\Visual R Platform\VRPHELP.chm")

    End Sub

    Public Function checkLicense(ByVal addonNames As String, ByRef msgWindow As Object) As Integer
        Return VRPLicense.vrpCheckLicense(addonNames, msgWindow)
    End Function

    Public Function loadObject(ByRef vmsObj As Object) As Boolean
        ' Registers the current tables with the host again, this time passing the form's output
        ' changability in place of the fixed True used in initSet.
        _vmsObj.setIOInfoS( _
            _form.vars.i.count, _
            _form.vars.i.names, _
            _form.vars.i.changable, _
            _form.vars.o.count, _
            _form.vars.o.names, _
            _form.vars.o.changable)
        Return _form.loadObject()
    End Function
    Public Function show() As Boolean
        _form.TopMost = True
        ' Only an OK result counts as success, so closing or cancelling the dialog sets runisOK to
        ' False and returns False.
        Select Case _form.ShowDialog()
            Case Windows.Forms.DialogResult.OK
                _vmsObj.runisOK = True
                Return True
            Case Else
                _vmsObj.runisOK = False
        End Select
        Return False
    End Function
    Public Function run() As Boolean
        Dim result As Boolean = _form.run()
        _vmsObj.runisOK = result
        Return result
    End Function
    Public Sub getNewPopupMenu(ByRef nMenuList As Integer, _
                          ByRef menuList() As Short, _
                          ByRef menuCaptionList() As String, _
                          ByRef menuVisibleFG() As Boolean)
        ' Both arrays are sized 0 to nMenuList and only indices 1 and 2 are filled, so index 0
        ' stays unused.
        nMenuList = 2
        ReDim menuList(nMenuList)
        menuList(1) = 17 ' 区切り線
        menuList(2) = 12 ' ユーザー定義メニュー(2)
        ReDim menuCaptionList(nMenuList)
        menuCaptionList(1) = ""
        menuCaptionList(2) = "Rソースエクスポート"

        ReDim menuVisibleFG(nMenuList)
        menuVisibleFG(1) = True
        menuVisibleFG(2) = True
    End Sub

    Public Function RunMenu(ByVal Caption As String) As Boolean
        ' This must match menuCaptionList(2) exactly. Renaming one without the other stops the
        ' export menu from doing anything.
        If Caption = "Rソースエクスポート" Then
            Dim net As New VRPCore.VRPNetwork()
            Dim path As String = ""
            ' The message is printed only when the export reports success, and RunMenu returns
            ' True whatever the outcome.
            If net.ExportPrjFlowToRScript(_vmsObj, path) Then
                _vmsObj.printMsgToVMS(String.Format("Rスクリプトが({0})にエクスポートされました", path))
            End If
        End If
        Return True
    End Function

    Public Function paramFormCancelIsPushed() As Boolean
        Return False
    End Function
    Protected Function getIconImageName() As String
        Return "VRP_t-test.ico"
    End Function
    Protected Function getHelpContext() As String
        Return "9121"
    End Function
    Private Function getIfoPath() As String
        Return _vmsObj.getMyInfoFile().ToString.Replace("\", "/")
    End Function
    Public Sub forgetResult(ByVal vmsObj As Object)
        _form.forgetResult(vmsObj)
    End Sub
End Class

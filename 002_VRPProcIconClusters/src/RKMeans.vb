' Connects a host object, kept in _vmsObj, to the RKMeansForm dialog for one k-means icon. initSet
' must run first. It stores the host, starts the log file, hands the host and this object to the
' form, builds the icon data and reports the input/output slots, icon and help to the host. show
' and run copy their outcome into the host's runisOK flag. The popup menu adds one command that
' exports the project flow as an R script.
Option Explicit On

Imports VRPCore

Public Class RKMeans

    ''' <summary>
    ''' Most members below call the host through this field, so initSet has to set it before they
    ''' are used.
    ''' </summary>
    Private _vmsObj As Object
    Private _form As New RKMeansForm

    Sub New()
    End Sub

    Sub initSet(ByVal vmsObj As Object)
        _vmsObj = vmsObj

        VRPLog.file.init()
        _form.setVMSObj(vmsObj)
        _form.setVAPIntf(Me)
        _form.initIconData()

        ' VMSに入出力枠の情報を知らせる
        _vmsObj.setIOInfo_v2( _
          _form.vars.i.count, _
          _form.vars.i.names, _
          _form.vars.i.changable, _
          _form.vars.o.count, _
          _form.vars.o.names, _
          True, _
          getIconImageName(), _
          getHelpContext(), _
          vmsObj.systemRoot & "\help\Visual R Platform\VRPHELP.chm" _
      )
    End Sub

    ''' <summary>
    ''' The slots are reported through the stored host, not the parameter, so initSet must already
    ''' have run. The return value is whatever the form's loadObject returns.
    ''' </summary>
    Public Function loadObject(ByRef vmsObj As Object) As Boolean
        '通常のIconInterfaceの実装では、このメソッドが最初に呼ばれることを想定

        ' VMSに入出力枠の情報を知らせる
        _vmsObj.setIOInfoS( _
          _form.vars.i.count, _
          _form.vars.i.names, _
          _form.vars.i.changable, _
          _form.vars.o.count, _
          _form.vars.o.names, _
          _form.vars.o.changable _
        )

        Return _form.loadObject()
    End Function

    Public Function show() As Boolean
        _form.TopMost = True
        ' ShowDialog blocks until the dialog closes. Only an OK result marks the host as runnable.
        ' Any other result, such as Cancel or closing the window, clears runisOK.
        Dim dlgRet As DialogResult = _form.ShowDialog()
        If dlgRet = Windows.Forms.DialogResult.OK Then
            _vmsObj.runisOK = True
            Return True
        Else
            _vmsObj.runisOK = False
            Return False
        End If
    End Function

    Function run() As Boolean
        Dim result As Boolean
        ' runisOK mirrors the form's result, so the host can tell whether this run succeeded.
        result = _form.run()
        _vmsObj.runisOK = result
        Return result
    End Function

    Sub forgetResult(ByVal vmsObj As Object)
        _form.forgetResult(vmsObj)
    End Sub

    Sub getNewPopupMenu(ByRef nMenuList As Integer, ByRef menuList() As Short, ByRef menuCaptionList() As String, ByRef menuVisibleFG() As Boolean)
        '※メニューリストに関する注意※
        'ここでVMSにメニューを2つ以上追加する場合は、下記に示す手順でメニュー追加を行うこと。
        '１．nMenuListにメニュー追加数をセットする
        '２．メニューリストを作成する
        '   menuList = New Short(nMenuList) '←このように。「nMenuList+1」個ではないので注意すること。
        '３．menuListの要素に、List.Iconで定義されている値を入れる
        '４．メニューの名前をセットする
        '   menuCaptionList = New String(nMenuList) '←このように。
        '５．menuCaptionListの各要素に対し、メニュー名を入れる
        '６．メニューリストにあるメニューの表示、非表示を決める
        '   menuVisibleFG = New Boolean(nMenuList) '←このように。
        '７．menuVisibleFGの各要素に対し、表示するならTrue、非表示ならFalseを格納する

        nMenuList = 2

        ' ReDim takes the upper bound, so nMenuList = 2 gives three slots, 0 to 2, and the entries
        ' start at index 1.
        ReDim menuList(nMenuList)
        menuList(1) = 17 ' Separator = 17
        menuList(2) = 12 ' vmsLIT_RScriptExport = 12
        ReDim menuCaptionList(nMenuList)
        menuCaptionList(1) = ""
        ' Item 1 is the separator line, item 2 the export command that carries the caption.
        menuCaptionList(2) = "Rソースエクスポート"
        ReDim menuVisibleFG(nMenuList)
        menuVisibleFG(1) = True
        menuVisibleFG(2) = True

        '注意：menuList(0), menuCaptionList(0), menuVisibleFG(0)は使わないこと
    End Sub

    Public Function RunMenu(ByVal Caption As String) As Boolean
        ' The caption must match menuCaptionList(2) exactly. Any other caption does nothing and
        ' still returns True. A failed export prints no message.
        If Caption = "Rソースエクスポート" Then
            Dim vrpNet As New VRPCore.VRPNetwork
            Dim path As String = ""
            ' path stays empty until ExportPrjFlowToRScript fills it through its ByRef argument.
            ' It is read only after the call returns True.
            If vrpNet.ExportPrjFlowToRScript(_vmsObj, path) Then
                _vmsObj.printMsgToVMS(String.Format("Rスクリプトが({0})にエクスポートされました", path))
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Always reports that the parameter form's cancel was not pushed.
    ''' </summary>
    Function paramFormCancelIsPushed() As Boolean
        Return False
    End Function

    Protected Function getIconImageName() As String
        Return "VRP_search_cluster_kmeans.ico"
    End Function

    Protected Function getHelpContext() As String
        Return "9115"
    End Function

    Public Function checkLicense(ByVal addonNames As String, ByRef msgWindow As Object) As Integer
        Return vrpCheckLicense(addonNames, msgWindow)
    End Function

    Private Function getIfoPath() As String
        Dim path As String = _vmsObj.getMyInfoFile().ToString
        ' Backslashes become forward slashes, so C:\w\a.ifo becomes C:/w/a.ifo, a form that R
        ' accepts in path strings.
        path = path.Replace("\", "/")
        Return path
    End Function

    Public Function getSystemUserRootDir() As String
        Dim path As String

        ' A failing host call is logged with this method's source file and line. An empty string
        ' is then returned instead of an exception, so callers must treat that result as no
        ' directory.
        Try
            path = _vmsObj.systemUserRoot().ToString
            path = path.Replace("\", "/")
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackFrame(True)
            VRPLog.file.errLn(String.Format("vmsObj.systemUserRoot() failed. [{0}:{1}]", st.GetFileName, st.GetFileLineNumber))
            Return ""
        End Try

        Return path
    End Function


End Class

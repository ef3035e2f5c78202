' Holds the settings of one R hierarchical clustering call: the input and output variable lists,
' column names, distance metric, linkage method and cluster count. It saves them to and loads them
' from an IFO file, and turns them into R script. Each getSParam_ function formats one argument as
' R source. The same functions feed both the parameter description written by saveToIfo and the
' vrp.RHClust call built by genFuncCallScript, which genScript wraps between the RUtils input and
' output wrapping inside local({ }).
Imports VRPCore
Public Class RHClustData

    ''' <summary>
    ''' Declared without a type, so it returns Object, and saveToIfo converts it with CType before
    ''' writing it.
    ''' </summary>
    Public Shared ReadOnly Property FuncName()
        Get
            Return "RHClust"
        End Get
    End Property

    Sub New()
        _vars = New IconVars
        Me.init()
        Me.setDefaultValues()
    End Sub

    ''' <summary>
    ''' With a source object, only its vars are copied through the IconVars copy constructor; with
    ''' Nothing, the result matches a new default object.
    ''' </summary>
    Sub New(ByRef data As RHClustData)
        If data IsNot Nothing Then
            _vars = New IconVars(data.vars)
        Else
            _vars = New IconVars
            Me.init()
            Me.setDefaultValues()
        End If
    End Sub

    ''' <summary>
    ''' Clearing before adding keeps repeated calls from duplicating names, and both lists are
    ''' marked as not changeable.
    ''' </summary>
    Private Sub init()
        _vars.i.clear()
        _vars.i.addVar("input")
        _vars.i.changable = False
        _vars.o.clear()
        _vars.o.addVar("result")
        _vars.o.addVar("resultHclust")
        _vars.o.changable = False
    End Sub

    Public Sub setDefaultValues()
        _metric = "euclidean"
        _method = "complete"
        _clusterNum = 1
    End Sub


    '入出力変数情報
    Private _vars As IconVars
    Public ReadOnly Property vars() As IconVars
        Get
            Return _vars
        End Get
    End Property

    ' -------------------------
    ' 以下に, FuncName() 関数のパラメータを定義する
    ' ・パラメータ名: getSParam_パラメータ名() の名称
    ' -------------------------

    '改行コード
    Private Const NL As String = vbNewLine

    'colNames
    Private _colNames As New List(Of String)
    Public Property ColNames() As List(Of String)
        Get
            Return _colNames
        End Get
        Set(ByVal value As List(Of String))
            _colNames = value
        End Set
    End Property


    'metric
    Private _metric As String
    Public Property Metric() As String
        Get
            Return _metric
        End Get
        Set(ByVal value As String)
            _metric = value
        End Set
    End Property

    'method
    Private _method As String
    Public Property Method() As String
        Get
            Return _method
        End Get
        Set(ByVal value As String)
            _method = value
        End Set
    End Property

    'clusterNum
    Private _clusterNum As Integer
    Public Property ClusterNum() As Integer
        Get
            Return _clusterNum
        End Get
        Set(ByVal value As Integer)
            _clusterNum = value
        End Set
    End Property


    ''' <summary>
    ''' Builds an R character vector from the names: for example, {"a","b"} gives colNames=c("a",
    ''' "b"), and an empty list gives colNames=NULL. When bNL is True, a line break follows the
    ''' comma after every tenth name, so twelve names break once, after the tenth; no break is added
    ''' after the last name.
    ''' </summary>
    Public Function getSParam_colNames(Optional ByVal bNL As Boolean = False) As String
        Dim sparam As String = "colNames="
        If _colNames.Count > 0 Then
            sparam += "c("
            Dim nn As Integer = _colNames.Count
            Dim cnt As Integer
            Dim elem As String
            For cnt = 0 To nn - 1
                elem = _colNames.Item(cnt)
                sparam += String.Format("""{0}""", elem)
                If cnt <> nn - 1 Then
                    sparam += ", "
                    If bNL And ((cnt + 1) Mod ELEMS_TO_INSERT_NL = 0) Then
                        sparam += NL
                    End If
                End If
            Next
            sparam += ")"
        Else
            sparam += "NULL"
        End If
        Return sparam
    End Function

    Public Function getSParam_metric() As String
        Return String.Format("metric=""{0}""", _metric)
    End Function

    Public Function getSParam_method() As String
        ' The stored value ward is written as ward.D2, and any other value passes through
        ' unchanged; for example, average gives method="average".
        If _method = "ward" Then
            Return "method=""ward.D2"""
        End If
        Return String.Format("method=""{0}""", _method)
    End Function

    Public Function getSParam_clusterNum() As String
        ' The cluster count is written under the R argument name k.
        Return String.Format("k={0}", _clusterNum)
    End Function

    '改行を挿入する要素間隔
    Const ELEMS_TO_INSERT_NL = 10

    ''' <summary>
    ''' Returns False only if the file cannot be loaded. Defaults are reset first, so a missing
    ''' metric, method or count key keeps euclidean, complete or 1, and an unparsable count also
    ''' stays 1. Column names and variable lists are not reset: each whole list is replaced only
    ''' when its key is present. Scalar keys use only their first value.
    ''' </summary>
    Public Function loadFromIfo(ByVal ifoPath As String) As Boolean
        Dim ifo As New IFOFile
        If ifo.load(ifoPath) = False Then
            Return False
        End If
        setDefaultValues()

        Dim values As IFOValues

        values = ifo.getValues("入力テーブル名")
        Dim cnt As Integer
        If values IsNot Nothing Then
            _vars.i.clear()
            For cnt = 0 To values.count - 1
                _vars.i.addVar(values.value(cnt))
            Next
        End If

        values = ifo.getValues("出力テーブル名")
        If values IsNot Nothing Then
            _vars.o.clear()
            For cnt = 0 To values.count - 1
                _vars.o.addVar(values.value(cnt))
            Next
        End If

        values = ifo.getValues("列名")
        If values IsNot Nothing Then
            _colNames.Clear()
            For cnt = 0 To values.count - 1
                _colNames.Add(values.value(cnt))
            Next
        End If

        values = ifo.getValues("距離計算方式")
        If values IsNot Nothing AndAlso 1 <= values.count Then
            _metric = values.value(0)
        End If

        values = ifo.getValues("階層型クラスタリングの方式")
        If values IsNot Nothing AndAlso 1 <= values.count Then
            _method = values.value(0)
        End If

        values = ifo.getValues("クラスタ数")
        If values IsNot Nothing AndAlso 1 <= values.count Then
            Try
                _clusterNum = Integer.Parse(values.value(0))
            Catch ex As Exception
            End Try
        End If

        Return True
    End Function

    Public Function saveToIfo(ByVal ifoPath As String, ByVal ru As RUtils) As Boolean
        Dim ifo As New IFOFile
        ' The keys written below are the ones loadFromIfo reads back, so renaming a key on one
        ' side stops its value from round-tripping.
        ifo.addEntry("function", "prjCommonActiveX.clsStart:VRPProcIconClusters.RHClust", False)
        ifo.addEntry("key", "0", False)
        ifo.addEntry("icon_name", "R階層型クラスタリング", False)
        ifo.addEntry("memo", "R階層型クラスタリング", False)
        ifo.addEntry("関数名", CType(FuncName(), String))
        ifo.addEntry("タイプ", "R階層型クラスタリング", False)
        ifo.addEntry("input")
        ru.addInputInfoToIfo(ifo, _vars)
        ifo.addEntry("入力テーブル名", _vars.i.names, False)
        ifo.addEntry("出力テーブル名", _vars.o.names, False)
        ifo.addEntry("列名", _colNames.ToArray, False)
        ifo.addEntry("距離計算方式", _metric, False)
        ifo.addEntry("階層型クラスタリングの方式", _method, False)
        ifo.addEntry("クラスタ数", CStr(_clusterNum), False)

        ' The parameter description calls getSParam_colNames without line breaks, so each argument
        ' stays on one line.
        Dim vals As New List(Of String)
        vals.Add(getSParam_colNames())
        vals.Add(getSParam_metric())
        vals.Add(getSParam_method())
        vals.Add(getSParam_clusterNum())
        ifo.addEntry("VRPParamDescription", vals.ToArray, True)

        Return ifo.save(ifoPath)
    End Function


    Public Sub print(Optional ByVal title As String = "")
        vars.print("[vars]")
    End Sub

    ''' <summary>
    ''' With one input named input and default settings, this yields tab-indented lines: X =
    ''' vrp.RHClust(, then input, colNames=NULL, metric="euclidean", method="complete" and k=1 each
    ''' on its own line, then ), where X is vars.RObjName.
    ''' </summary>
    Public Function genFuncCallScript() As String
        Dim scr As String
        scr = vbTab & "# function call" & vbNewLine
        scr += String.Format("{0}{1} = vrp.RHClust(", vbTab, vars.RObjName) & NL
        scr += String.Format("{0}{0}{1}", vbTab, String.Join(", ", vars.i.names)) & ("," & NL)
        scr += String.Format("{0}{0}{1}", vbTab, getSParam_colNames(True)) & ("," & NL)
        scr += String.Format("{0}{0}{1}", vbTab, getSParam_metric()) & ("," & NL)
        scr += String.Format("{0}{0}{1}", vbTab, getSParam_method()) & ("," & NL)
        scr += String.Format("{0}{0}{1}", vbTab, getSParam_clusterNum()) & NL
        scr += vbTab & ")" & vbNewLine
        Return scr
    End Function

    Public Function genScript(ByVal ru As RUtils) As String
        Dim scr As String
        ' Wrapping in local({ }) keeps the R assignments inside the block local to it; input
        ' wrapping must come before the call and output wrapping after it.
        scr = "local({" & vbNewLine
        scr += ru.genInVarWrapScript(vars)
        scr += genFuncCallScript()
        scr += ru.genOutVarWrapScript(vars)
        scr += "})" & vbNewLine
        Return scr
    End Function
End Class

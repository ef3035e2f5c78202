' Holds the settings of one k-means step and moves them between fields, an IFO settings file and R
' source. saveToIfo and loadFromIfo share the same keys: numbers and booleans are stored with
' ToString and read back with Parse. Each getSParam_ function renders one setting as an R
' argument. genFuncCallScript joins these into a call to vrp.RKMeans, and saveToIfo also stores
' them unbroken as a parameter description. genScript wraps the call between the RUtils input and
' output scripts inside local({ }).
Option Explicit On

Imports VRPCore

Public Class RKMeansData
    Private _vars As IconVars
    ''' <summary>
    ''' Modes for picking initial centers. The value is kept as a plain Integer in
    ''' _setInitialCenters and written as that number to both the IFO file and the script.
    ''' </summary>
    Public Enum typeInitialCenters As Integer
        CLUSTER_NUM = 1
        CENTER_ROW_INDEX = 2
        UPPER_RANK = 3
    End Enum


    '-----------------------------
    Private _colNames As New List(Of String)

    Private _setInitialCenters As Integer

    Private _centers As New List(Of Integer)

    Private _useCenters As Boolean

    Private _iterMax As Integer

    Private _seed As Integer

    Private _seedAuto As Boolean

    Const NL As String = ControlChars.NewLine
    ''' <summary>
    ''' With line breaking on, a newline follows the separator after every tenth element, so 25
    ''' names break after the 10th and the 20th.
    ''' </summary>
    Const ELEMS_TO_INSERT_NL As Integer = 10


    '-----------------------------

    Public Sub New() '通常のコンストラクタ
        _vars = New IconVars
        init()
        setDefaultValues()
    End Sub

    ''' <summary>
    ''' With a non-null source its vars and settings are copied, the lists as new lists.
    ''' </summary>
    Public Sub New(ByRef data As RKMeansData)
        If data IsNot Nothing Then
            ' A copy skips init and setDefaultValues, so it keeps the source's slot names rather
            ' than the defaults.
            _vars = New IconVars(data.vars)
            _colNames = New List(Of String)(data.ColNames)
            _setInitialCenters = data.SetInitialCenters
            _centers = New List(Of Integer)(data.Centers)
            _useCenters = data.useCenters
            _iterMax = data.IterMax
            _seed = data.Seed
            _seedAuto = data.SeedAuto
        Else
            ' A null source gives the same state as the parameterless constructor.
            _vars = New IconVars
            init()
            setDefaultValues()
        End If
    End Sub

    ''' <summary>
    ''' Sets the default slots: one input, and two outputs for the result and the centers. Both
    ''' sides are marked unchangeable.
    ''' </summary>
    Private Sub init()
        _vars.i.clear()
        _vars.i.addVar("input")
        _vars.i.changable = False

        _vars.o.clear()
        _vars.o.addVar("result")
        _vars.o.addVar("resultCenters")
        _vars.o.changable = False
    End Sub

    ''' <summary>
    ''' Resets only the clustering options and leaves vars and _colNames alone. Because of this,
    ''' loadFromIfo keeps the previous column names when the file has no column key.
    ''' </summary>
    Public Sub setDefaultValues()
        _setInitialCenters = typeInitialCenters.CLUSTER_NUM
        _centers.Clear()
        ' The default is one center entry of 1, which getSParam_centers writes as centers=1.
        _centers.Add(1)
        _useCenters = False
        _iterMax = 10
        _seed = 0
        _seedAuto = False
    End Sub

    Public Shared ReadOnly Property FuncName()
        Get
            Return "RKMeans"
        End Get
    End Property

    Public ReadOnly Property vars() As IconVars
        Get
            Return _vars
        End Get
    End Property

    Public Property ColNames As List(Of String)
        Get
            Return _colNames
        End Get
        Set(value As List(Of String))
            _colNames = value
        End Set
    End Property

    Public Property SetInitialCenters As Integer
        Get
            Return _setInitialCenters
        End Get
        Set(value As Integer)
            _setInitialCenters = value
        End Set
    End Property

    Public Property Centers As List(Of Integer)
        Get
            Return _centers
        End Get
        Set(value As List(Of Integer))
            _centers = value
        End Set
    End Property

    Public Property useCenters As Boolean
        Get
            Return _useCenters
        End Get
        Set(value As Boolean)
            _useCenters = value
        End Set
    End Property

    Public Property IterMax As Integer
        Get
            Return _iterMax
        End Get
        Set(value As Integer)
            _iterMax = value
        End Set
    End Property

    Public Property Seed As Integer
        Get
            Return _seed
        End Get
        Set(value As Integer)
            _seed = value
        End Set
    End Property

    Public Property SeedAuto As Boolean
        Get
            Return _seedAuto
        End Get
        Set(value As Boolean)
            _seedAuto = value
        End Set
    End Property

    Function getSParam_colNames(Optional bNL As Boolean = False) As String
        Dim str As String = "colNames="
        If _colNames.Count > 0 Then
            str += "c("
            Dim n As Integer = _colNames.Count
            For i As Integer = 0 To n - 1
                Dim s As String = _colNames(i)
                If s IsNot Nothing Then
                    ' Backslashes are doubled before quotes are escaped; the other order would
                    ' double the backslash just added for each quote. For example, a"b\c becomes
                    ' a\"b\\c.
                    s = s.Replace("\", "\\").Replace("""", "\""")
                End If
                str += String.Format("""{0}""", s)
                If i <> n - 1 Then
                    str += ", "

                    ' And does not short-circuit, but the break is added only when bNL is set. The
                    ' break goes after a separator, never after the last element.
                    If bNL And (i + 1) Mod ELEMS_TO_INSERT_NL = 0 Then
                        str += NL
                    End If
                End If
            Next
            str += ")"
        Else
            str += "NULL"
        End If

        Return str
    End Function

    Function getSParam_setInitialCenters() As String
        Return String.Format("setInitialCenters={0}", _setInitialCenters)
    End Function

    Function getSParam_centers(Optional bNL As Boolean = False) As String
        Dim n As Integer = _centers.Count
        ' A single center is written as a bare scalar and several as c(...). An empty list returns
        ' centers=NULL.
        If n = 1 Then
            Return String.Format("centers={0}", _centers(0))
        ElseIf n > 1 Then
            Dim str As String = "centers=c("
            For i As Integer = 0 To n - 1
                str += _centers(i).ToString
                If i < n - 1 Then
                    ' Centers are joined with a bare comma and names with comma and space. For
                    ' example, centers 2, 5 and 9 give centers=c(2,5,9).
                    str += ","

                    If bNL And (i + 1) Mod ELEMS_TO_INSERT_NL = 0 Then
                        str += NL
                    End If
                End If
            Next
            str += ")"
            Return str
        Else
            Return "centers=NULL"
        End If
    End Function

    Function getSParam_useCenters() As String
        ' Booleans become R's T and F.
        Return String.Format("useCenters={0}", IIf(_useCenters, "T", "F"))
    End Function

    Function getSParam_iterMax() As String
        ' In the generated call, the argument is named iter.max, not after the field.
        Return String.Format("iter.max={0}", _iterMax)
    End Function

    Function getSParam_seed() As String
        Return String.Format("seed={0}", _seed)
    End Function

    Function getSParam_seedAuto() As String
        Return String.Format("seed.auto={0}", IIf(_seedAuto, "T", "F"))
    End Function

    Public Function loadFromIfo(ifoPath As String) As Boolean
        Dim ifo As New IFOFile
        ' A file that fails to load returns False before any field is touched.
        If ifo.load(ifoPath) = False Then
            Return False
        End If

        ' Defaults are applied first, so any key that is absent or fails to parse leaves its
        ' default instead of a stale value.
        setDefaultValues()


        Dim vals As IFOValues = ifo.getValues("入力テーブル名")
        If vals IsNot Nothing Then
            ' Slot names are replaced only when the key is present; otherwise the current vars
            ' stay.
            _vars.i.clear()
            For i As Integer = 0 To vals.count - 1
                _vars.i.addVar(vals.value(i))
            Next
        End If

        vals = ifo.getValues("出力テーブル名")
        If vals IsNot Nothing Then
            _vars.o.clear()
            For i As Integer = 0 To vals.count - 1
                _vars.o.addVar(vals.value(i))
            Next
        End If


        vals = ifo.getValues("列名")
        If vals IsNot Nothing Then
            _colNames.Clear()
            For i As Integer = 0 To vals.count - 1
                _colNames.Add(vals.value(i))
            Next
        End If

        vals = ifo.getValues("中心指定")
        If vals IsNot Nothing Then
            If vals.count >= 1 Then
                Try
                    _setInitialCenters = Integer.Parse(vals.value(0))
                Catch ex As Exception
                End Try
            End If
        End If

        vals = ifo.getValues("中心")
        If vals IsNot Nothing Then
            ' Each value is parsed on its own and unparsable ones are dropped, so 3, x, 5 loads as
            ' [3, 5]. A present key with no values leaves the list empty, which the script writes
            ' as centers=NULL.
            _centers.Clear()
            For i As Integer = 0 To vals.count - 1
                Try
                    _centers.Add(Integer.Parse(vals.value(i)))
                Catch ex As Exception
                End Try
            Next
        End If

        vals = ifo.getValues("中心を解析対象に含める")
        If vals IsNot Nothing Then
            If vals.count >= 1 Then
                Try
                    ' Boolean.Parse accepts True or False in any letter case, which matches what
                    ' saveToIfo writes with ToString.
                    _useCenters = Boolean.Parse(vals.value(0))
                Catch ex As Exception
                End Try
            End If
        End If

        vals = ifo.getValues("最大反復回数")
        If vals IsNot Nothing Then
            If vals.count >= 1 Then
                Try
                    _iterMax = Integer.Parse(vals.value(0))
                Catch ex As Exception
                End Try
            End If
        End If

        vals = ifo.getValues("乱数のシード")
        If vals IsNot Nothing Then
            If vals.count >= 1 Then
                Try
                    _seed = Integer.Parse(vals.value(0))
                Catch ex As Exception
                End Try
            End If
        End If

        vals = ifo.getValues("乱数シードの自動生成")
        If vals IsNot Nothing Then
            If vals.count >= 1 Then
                Try
                    _seedAuto = Boolean.Parse(vals.value(0))
                Catch ex As Exception
                End Try
            End If
        End If

        Return True
    End Function

    Public Function saveToIfo(ifoPath As String, ru As RUtils) As Boolean
        Dim ifo As New IFOFile

        ifo.addEntry("function", "prjCommonActiveX.clsStart:VRPProcIconClusters.RKMeans", False)
        ifo.addEntry("key", "0", False)
        ifo.addEntry("icon_name", "RKMeans", False)
        ifo.addEntry("memo", "RKMeans", False)

        ifo.addEntry("関数名", FuncName)

        ifo.addEntry("タイプ", "RKMeans", False)
        ifo.addEntry("input", "", False)

        ru.addInputInfoToIfo(ifo, _vars)
        ifo.addEntry("入力テーブル名", _vars.i.names)
        ifo.addEntry("出力テーブル名", _vars.o.names)

        ifo.addEntry("列名", _colNames.ToArray)
        ifo.addEntry("中心指定", _setInitialCenters.ToString)

        ' An empty list declares sarray(-1), a zero-length array, so an empty center list is saved
        ' as a key with no values.
        Dim sarray(_centers.Count - 1) As String
        For i As Integer = 0 To _centers.Count - 1
            sarray(i) = _centers(i).ToString
        Next
        ifo.addEntry("中心", sarray)

        ifo.addEntry("中心を解析対象に含める", _useCenters.ToString)
        ifo.addEntry("最大反復回数", _iterMax.ToString)
        ifo.addEntry("乱数のシード", _seed.ToString)
        ifo.addEntry("乱数シードの自動生成", _seedAuto.ToString)

        ' The same script arguments as in genFuncCallScript, but without line breaks, are stored
        ' as the parameter description.
        Dim slist As New List(Of String)
        slist.Add(getSParam_colNames())
        slist.Add(getSParam_setInitialCenters())
        slist.Add(getSParam_centers())
        slist.Add(getSParam_useCenters())
        slist.Add(getSParam_iterMax())
        slist.Add(getSParam_seed())
        slist.Add(getSParam_seedAuto())

        ifo.addEntry("VRPParamDescription", slist.ToArray, True)

        Return ifo.save(ifoPath)
    End Function

    Public Sub print(Optional title As String = "")
        _vars.print("[vars]")
    End Sub


    Public Function genFuncCallScript() As String
        ' 関数呼び出しの部分を作る
        Dim script As String = ""
        script += ControlChars.Tab & "# function call" + vbNewLine
        ' The result is assigned to vars.RObjName. Each argument then goes on its own line,
        ' indented by two tabs, with a comma after every argument except the last.
        script += String.Format("{0}{1} = vrp.RKMeans(", ControlChars.Tab, vars.RObjName) + NL

        ' Input names are joined with ", " into the first, positional argument. With input d1,
        ' columns x and y and the defaults, the arguments read d1, colNames=c("x", "y"),
        ' setInitialCenters=1, centers=1, useCenters=F, iter.max=10, seed=0, seed.auto=F.
        script += String.Format("{0}{0}{1}", ControlChars.Tab, String.Join(", ", vars.i.names)) + "," & vbCrLf
        script += String.Format("{0}{0}{1}", ControlChars.Tab, getSParam_colNames(True)) + "," & vbCrLf
        script += String.Format("{0}{0}{1}", ControlChars.Tab, getSParam_setInitialCenters()) + "," & vbCrLf
        script += String.Format("{0}{0}{1}", ControlChars.Tab, getSParam_centers(True)) + "," & vbCrLf

        script += String.Format("{0}{0}{1}", ControlChars.Tab, getSParam_useCenters()) + "," & vbCrLf
        script += String.Format("{0}{0}{1}", ControlChars.Tab, getSParam_iterMax()) + "," & vbCrLf
        script += String.Format("{0}{0}{1}", ControlChars.Tab, getSParam_seed()) + "," & vbCrLf
        script += String.Format("{0}{0}{1}", ControlChars.Tab, getSParam_seedAuto()) + NL

        script += ControlChars.Tab & ")" & vbCrLf
        Return script
    End Function

    Public Function genScript(ru As RUtils) As String
        ' The whole script runs inside R's local({ }), so variables it creates stay out of the
        ' global environment.
        Dim script As String = "local({" & vbNewLine

        ' VMS変数の取得
        script += ru.genInVarWrapScript(vars)

        ' 関数呼び出しの部分を作る
        script += genFuncCallScript()

        ' 戻り値をVMS変数に格納する
        script += ru.genOutVarWrapScript(vars)

        script += "})" & vbNewLine
        Return script
    End Function
End Class

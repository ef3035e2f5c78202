' Holds the settings of one t-test icon, saves them to and restores them from an ifo file, and
' turns them into an R script that calls vrp.RtTest. The input and output table lists live in an
' IconVars object, and the test options are public fields. ParameterList rebuilds the shared
' paramDescs list from those fields and is called right before each use, so saveToIfo and
' genFuncCallScript always work from the current values. genScript places the call between the
' RUtils input and output wrapper scripts inside an R local block.
Imports VRPCore

Public Class RtTestData
    Public Shared ReadOnly Property FuncName()
        Get
            Return "RtTest"
        End Get
    End Property
    Private _vars As VRPCore.IconVars
    Private paramDescs As New List(Of String)
    Private Const NL As String = vbCrLf

    Public Sub New()
        _vars = New VRPCore.IconVars
        init()
    End Sub
    ''' <summary>
    ''' Copies only the table lists from data, and the t-test fields keep their declared defaults.
    ''' Given Nothing, it falls back to the default one-input, one-output layout.
    ''' </summary>
    Public Sub New(ByRef data As RtTestData)
        If Not data Is Nothing Then
            _vars = New VRPCore.IconVars(data.vars)
        Else
            _vars = New VRPCore.IconVars()
            init()
        End If
    End Sub
#Region "入出力テーブル設定"
    ''' <summary>
    ''' Resets to a single input named input and a single output named result, and marks both lists
    ''' as not changeable.
    ''' </summary>
    Public Sub init()
        _vars.i.clear()
        _vars.i.addVar("input")
        _vars.i.changable = False
        _vars.o.clear()
        _vars.o.addVar("result")
        _vars.o.changable = False
    End Sub
    Public ReadOnly Property vars() As VRPCore.IconVars
        Get
            Return _vars
        End Get
    End Property
#End Region

#Region "R_ｔ検定用データフィールド"

    Public txtTestColName_1st As String = ""
    Public txtTestColName_2nd As String = ""
    Public chkMuUsed As Boolean = True
    Public txtMuValue As String = "0.0"
    Public cbxVariance As String = "TRUE"
    Public cbxHypothesis As String = "two.side"
    Public chkPaired As Boolean = False

#End Region
#Region "ifoファイル書き込み/読み込み"
    ''' <summary>
    ''' Table-name entries are optional and leave the current lists untouched when absent. Each of
    ''' the seven test options is required: a missing one returns False at once, and any fields read
    ''' before it have already been overwritten. Only the first value of each option entry is used.
    ''' </summary>
    Public Function loadFromIfo(ByVal ifoPath As String) As Boolean
        Dim _tmp As Boolean
        Dim ifo As New VRPCore.IFOFile()
        If ifo.load(ifoPath) = False Then
            Return False
        End If

        Dim vs As IFOValues
        vs = ifo.getValues("入力テーブル名")
        If Not vs Is Nothing Then
            _vars.i.clear()
            Dim i As Integer
            For i = 0 To vs.count - 1
                _vars.i.addVar(vs.value(i))
            Next
        End If
        vs = ifo.getValues("出力テーブル名")
        If Not vs Is Nothing Then
            _vars.o.clear()
            Dim i As Integer
            For i = 0 To vs.count - 1
                _vars.o.addVar(vs.value(i))
            Next
        End If

        vs = ifo.getValues("第1検定用列名")
        If Not vs Is Nothing Then
            txtTestColName_1st = vs.value(0)
        Else
            Return False
        End If

        vs = ifo.getValues("第2検定用列名")
        If Not vs Is Nothing Then
            txtTestColName_2nd = vs.value(0)
        Else
            Return False
        End If

        vs = ifo.getValues("μ有効")
        If Not vs Is Nothing Then
            ' On a parse failure TryParse leaves _tmp False, so any text other than True or False
            ' (case-insensitive) turns the option off.
            If Boolean.TryParse(vs.value(0), _tmp) Then
                chkMuUsed = _tmp
            Else
                chkMuUsed = _tmp
            End If
        Else
            Return False
        End If

        vs = ifo.getValues("μの値")
        If Not vs Is Nothing Then
            txtMuValue = vs.value(0)
        Else
            Return False
        End If

        vs = ifo.getValues("等分散性の仮定")
        If Not vs Is Nothing Then
            cbxVariance = vs.value(0)
        Else
            Return False
        End If

        vs = ifo.getValues("対立仮説の種類")
        If Not vs Is Nothing Then
            cbxHypothesis = vs.value(0)
        Else
            Return False
        End If

        vs = ifo.getValues("対のあるデータとして解析")
        If Not vs Is Nothing Then
            If Boolean.TryParse(vs.value(0), _tmp) Then
                chkPaired = _tmp
            Else
                chkPaired = _tmp
            End If
        Else
            Return False
        End If
        Return True

    End Function
    Public Function saveToIfo(ByVal ifoPath As String, ByVal ru As VRPCore.RUtils) As Boolean
        Dim ifo As New VRPCore.IFOFile()
        Try
            ifo.addEntry("function", "prjCommonActiveX.clsStart:VRPProcIcontTest.RtTest", False)
            ifo.addEntry("key", 0, False)
            ifo.addEntry("icon_name", "R_ｔ検定", False) ' ここのメモはアイコンタイトルにも登録される
            ifo.addEntry("memo", "R_ｔ検定", False)
            ifo.addEntry("関数名", FuncName)
            ifo.addEntry("タイプ", "R_ｔ検定", False)

            ifo.addEntry("input", "", False)
            ifo.addEntry("入力テーブル名", _vars.i.names, False)
            ifo.addEntry("出力テーブル名", _vars.o.names, False)

            ru.addInputInfoToIfo(ifo, _vars)

            ifo.addEntry("第1検定用列名", txtTestColName_1st, False)
            ifo.addEntry("第2検定用列名", txtTestColName_2nd, False)
            ifo.addEntry("μ有効", chkMuUsed.ToString, False)
            ifo.addEntry("μの値", txtMuValue, False)
            ifo.addEntry("等分散性の仮定", cbxVariance, False)
            ifo.addEntry("対立仮説の種類", cbxHypothesis, False)
            ifo.addEntry("対のあるデータとして解析", chkPaired.ToString, False)
            ' Refreshes paramDescs from the current fields so the stored description matches what
            ' genFuncCallScript would produce.
            ParameterList()
            ifo.addEntry("VRPParamDescription", paramDescs.ToArray, True)

            Return ifo.save(ifoPath)
        Catch ex As Exception
            VRPCore.VRPLog.errLn(ex.Message)
            Return False
        End Try
    End Function

#End Region
#Region "R_ｔ検定用スクリプト生成"


    ''' <summary>
    ''' With the default fields and one input A, the script is a tab, then RObjName = vrp.RtTest(,
    ''' then A, then mu = 0.0, x = '', y = c(), alternative = 'two.side', var.equal = F and paired =
    ''' F, each on its own line with a comma except the last, then a closing parenthesis.
    ''' </summary>
    Public Function genFuncCallScript() As String
        Dim retScript As String = vbTab & "# function call" & vbNewLine
        retScript &= _
            String.Format("{0}{1} = vrp.RtTest(", vbTab, vars.RObjName) & NL

        retScript &= _
                String.Format("{0}{0}{1}", vbTab, String.Join(", ", vars.i.names)) & "," & vbNewLine
        ParameterList()
        ' ParameterList always adds six entries, so entries 0 to 4 get a trailing comma here, and
        ' entry 5 is written after the loop without one.
        For i As Integer = 0 To paramDescs.Count - 2
            retScript &= _
                   String.Format("{0}{0}{1}", vbTab, paramDescs(i)) & "," & vbNewLine
        Next i
        retScript &= _
               String.Format("{0}{0}{1}", vbTab, paramDescs(paramDescs.Count - 1)) & NL
        retScript &= vbTab & ")" & vbNewLine

        Return retScript

    End Function

    Public Function genScript(ByVal ru As VRPCore.RUtils) As String

        Dim retScript As String = "local({" & vbNewLine
        retScript &= ru.genInVarWrapScript(vars)

        retScript &= genFuncCallScript()

        retScript &= ru.genOutVarWrapScript(vars)
        retScript &= "})" & vbNewLine

        Return retScript

    End Function


    Private Sub ParameterList()
        paramDescs.Clear()
        Dim str As String
        Dim yValue As String
        ' When mu is used, y is the empty R vector c(). Otherwise the second column name is quoted
        ' and passed as y.
        If chkMuUsed Then
            yValue = "c()"
        Else
            yValue = toRString(txtTestColName_2nd)
        End If

        str = "mu = " & toRNumber(txtMuValue)
        paramDescs.Add(str)
        str = "x = " & toRString(txtTestColName_1st)
        paramDescs.Add(str)
        str = "y = " & yValue
        paramDescs.Add(str)
        str = "alternative = " & toRString(cbxHypothesis)
        paramDescs.Add(str)
        ' Only the exact text 等分散性を仮定する gives var.equal = T. Any other value, including the
        ' default TRUE, gives F.
        If cbxVariance = "等分散性を仮定する" Then
            str = "var.equal = T"
        Else
            str = "var.equal = F"
        End If
        paramDescs.Add(str)
        If chkPaired Then
            str = "paired = T"
        Else
            str = "paired = F"
        End If
        paramDescs.Add(str)


    End Sub

    Private Shared Function toRString(ByVal value As String) As String
        If value Is Nothing Then
            value = ""
        End If
        ' Backslashes are doubled before quotes are escaped, so the backslashes added for quotes
        ' are not doubled again: a'b\c becomes 'a\'b\\c'.
        Return "'" & value.Replace("\", "\\").Replace("'", "\'") & "'"
    End Function

    Private Shared Function toRNumber(ByVal value As String) As String
        Dim d As Double
        ' Float with the invariant culture accepts surrounding spaces, a sign, a dot decimal and
        ' an exponent, so ' 1.5 ' becomes 1.5. Text such as 1,5 fails and is passed on as
        ' as.numeric('1,5') for R to convert.
        If value IsNot Nothing AndAlso Double.TryParse(value, Globalization.NumberStyles.Float, _
                Globalization.CultureInfo.InvariantCulture, d) Then
            Return value.Trim()
        End If
        Return "as.numeric(" & toRString(value) & ")"
    End Function
#End Region
End Class

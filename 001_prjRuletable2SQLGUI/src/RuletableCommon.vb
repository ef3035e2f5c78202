''' <summary>
''' Holds settings shared with the rest of the program: the debug flag, the input and output port
''' definitions, and column-signature strings for known table layouts. IOInfoSetup fills in a single
''' default input and output name only when none were set, then passes the port layout to the host
''' object. IsGoodFileName screens a proposed name.
''' </summary>
Module RuletableCommon
    Public debugMessageFlag As Boolean = False

    Public m_paramFormCancelIsPushed As Boolean
    Public m_nInput As Integer
    Public m_nOutput As Integer

    Public m_inputName As String()
    Public m_outputName As String()
    Public m_inputChangeable As Boolean
    Public m_outputChangeable As Boolean
    Public AssociationIconResultList As HashSet(Of String)
    '各カラムの属性情報を纏めあげたもの
    '条件1分岐変数・Leaf1は，[分岐変数・Leaf]カラムの値域に対する分岐条件)
    Public typeOfTreeRandomForest As String = "No.2Level2Path1親No.2GUI番号2クラス3分散3重み3分岐基準値3条件1分岐変数・Leaf1分岐型1分岐数2"
    ''' <summary>
    ''' Like the line above, each signature joins the column name and numeric column type of every
    ''' column in order, which is the exact form InputVdtProperty builds from a sheet and compares
    ''' against.
    ''' </summary>
    Public typeOfDecisionTree As String = "No.2Level2Path1親No.2GUI番号2クラス1確率3重み3分岐基準値3条件1分岐変数・Leaf1分岐型1分岐数2"
    Public typeOfクラスアソシエーション As String = "RuleNo.2列名1パターン1数値.From3数値.To3結論.1信頼度3サポート3Lift3Conviction3ルール.数2前提.数2結論.2"
    Public typeOfアソシエーション分析 As String = "前提1結論1信頼度3サポート3Lift3Conviction3ルール.数2前提.数2結論.2キー.数2"
    Public typeOfRuletable As String = "Rule No2列名1パターン1数値From3数値To3結論1確信度3サポート3分岐変数・Leaf1TreeNode番号2"


    Public inputTypeNo As Integer = -1

    Public Function IOInfoSetup(ByRef m_vmsObj) As Boolean
        Try
            Dim helpContext As String
            Dim orgIcon As String = "search_class_hsmm.ico"

            ' Defaults apply only while the arrays are still Nothing, so names set earlier and
            ' their changeable flags are kept.
            If m_inputName Is Nothing Then
                m_nInput = 1
                ReDim m_inputName(m_nInput)
                m_inputName(0) = "table"
                m_inputChangeable = False
            End If

            If m_outputName Is Nothing Then
                m_nOutput = 1
                ReDim m_outputName(m_nOutput)
                m_outputName(0) = "result"
                m_outputChangeable = False
            End If

            ' Cleared on each setup call, so a cancel recorded by an earlier run does not carry
            ' over.
            m_paramFormCancelIsPushed = False
            helpContext = "7045"

            If debugMessageFlag Then m_vmsObj.printMsgToVMS("First output file name: " & m_outputName(0))

            m_vmsObj.setIOInfo(m_nInput, m_inputName, m_inputChangeable, m_nOutput, _
                                             m_outputName, m_outputChangeable, orgIcon, helpContext)
            IOInfoSetup = True

        Catch ex As Exception
            ' Any failure, including a member missing on the late-bound host object, is shown in a
            ' dialog and returned as False.
            MessageBox.Show(System.Reflection.MethodInfo.GetCurrentMethod.ToString & vbCr & ex.Message, "エラー", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            IOInfoSetup = False
        End Try
    End Function

    Public Function IsGoodFileName(ByVal strFileName As String) As Boolean
        Dim idx As Integer
        ' A name fails if it contains a period, plus, minus, asterisk, slash, double quote, space,
        ' semicolon, ideographic space or comma, or if it starts with a digit, so "a.b" and "2ab"
        ' fail while "ab_2" passes.
        Dim strBAD As String = ".+-*/"" ;　,"
        Dim firstBAD As String = "0123456789"
        Dim strLetter As String
        Try
            For idx = 0 To strBAD.Length - 1
                If InStr(strFileName, Mid(strBAD, idx + 1, 1)) > 0 Then Return False
            Next
            strLetter = Mid(strFileName, 1, 1)
            ' For an empty name Mid returns an empty string, and InStr with an empty search string
            ' returns 1, so an empty name is rejected.
            If InStr(firstBAD, strLetter) > 0 Then Return False
            Return True

        Catch ex As Exception
            MessageBox.Show(System.Reflection.MethodInfo.GetCurrentMethod.ToString & vbCr & ex.Message, "エラー", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function

End Module

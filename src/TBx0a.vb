' Normalizes and validates the text of this control whenever it validates. CkString rewrites
' character widths in four passes (digits, letters, katakana, then symbols), each pass reading the
' previous pass's output. It then rejects any character listed through Add_NG_String. Next it
' checks each character's kind, as classified by GetValueType, against the USE_ flags; characters
' registered through ADD_OK_String skip that check. The result is 1 for accepted text and 0
' otherwise, with a message box naming the offending character, and the Validating handler cancels
' on 0.
Option Strict Off
Option Explicit On 

Public Class TBx0a

    'Designerはコンストラクタに以下のようなオブジェクトの生成および初期化を
    '多分、
    'New() 内で必須の InitializeComponent() コール の前 または 後 に追加します。

    Private C_USE_SNumeric As Boolean
    Private C_USE_SAlphabet As Boolean
    Private C_USE_SKigou As Boolean
    Private C_USE_WNumeric As Boolean
    Private C_USE_WAlphabet As Boolean
    Private C_USE_WKigou As Boolean
    Private C_USE_WHiragana_Kanji As Boolean
    Private C_USE_SKatakana As Boolean
    Private C_USE_WKatakana As Boolean
    ''' <summary>
    ''' Conversion modes per character group. CkString reads them on every call to decide whether
    ''' that group is narrowed, widened or left alone.
    ''' </summary>
    Private C_CHG_NumericSize As Enum_RepSize
    Private C_CHG_AlphabetSize As Enum_RepSize
    Private C_CHG_KigouSize As Enum_RepSize
    Private C_CHG_KatakanaSize As Enum_RepSize


    'ラジオボタンなどを使用せず、ラジオグループに相当する機能を実現
    Public Enum Enum_RepSize
        NoAction
        ALL_Small
        ALL_Wide
    End Enum
    ''' <summary>
    ''' Kinds returned by GetValueType. Unknown is returned only when the argument is not exactly
    ''' one character long.
    ''' </summary>
    Private Enum Enum_ValueType
        Unknown
        SNumeric
        WNumeric
        SAlphabet
        WAlphabet
        SKigou
        WKigou
        WHiraganaKanji
        SKatakana
        WKatakana

    End Enum

    Private C_CkString As String    'チェックするデータをセットする

    Private C_RtnString As String       'チェック後に編集されたデータが返る
    ''' <summary>
    ''' Add_NG_String replaces this list as a whole. Each entry is compared with a single character
    ''' of the text, so only one-character entries can ever match.
    ''' </summary>
    Private C_NGString() As String      'チェック対象外のデータを追加する
    ''' <summary>
    ''' ADD_OK_String replaces this list as a whole. Entries are matched exactly, against the whole
    ''' text in the numeric shortcut and against single characters in the kind check.
    ''' </summary>
    Private C_OKString() As String      'チェック対象のデータを追加する

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加

        C_CkString = Nothing
        C_RtnString = Nothing
        ' ReDim(0) leaves one Nothing element, so both lists have Length 1 before any
        ' registration, and the loops over them never see an empty array.
        ReDim C_NGString(0)
        ReDim C_OKString(0)

        '許可する文字種の初期値セット
        C_USE_SAlphabet = True
        ' Every kind is allowed by default except half-width katakana. No width conversion happens
        ' until a CHG_ property is set.
        C_USE_SKatakana = False
        C_USE_SKigou = True
        C_USE_SNumeric = True
        C_USE_WAlphabet = True
        C_USE_WHiragana_Kanji = True
        C_USE_WKatakana = True
        C_USE_WKigou = True
        C_USE_WNumeric = True

        '修正する文字種の初期値セット
        C_CHG_AlphabetSize = Enum_RepSize.NoAction
        C_CHG_KatakanaSize = Enum_RepSize.NoAction
        C_CHG_KigouSize = Enum_RepSize.NoAction
        C_CHG_NumericSize = Enum_RepSize.NoAction

        ' Every construction shows InfoFrm modally and blocks until that form closes, by its OK
        ' button or by its own timer.
        Dim FrmInfo As New InfoFrm
        FrmInfo.ShowDialog()
        FrmInfo.Dispose()

    End Sub


    '許可する文字種プロパティセット：
    '.USE_SNumeric      半角数字を使用するかどうか 
    '.USE_SAlphabet     半角アルファベットを使用するかどうか
    '.USE_SKigou        半角記号を使用するかどうか
    '.USE_WNumeric      全角数字を使用するかどうか
    '.USE_WAlphabet     全角アルファベットを使用するかどうか
    '.USE_WKigou        全角記号を使用するかどうか
    '.USE_WHiragana_Kanji   ひらがな・漢字を使用するかどうか
    '.USE_SKatakana     半角カタカナを使用するかどうか
    '.USE_WKatakana     全角カタカナを使用するかどうか

    '修正する文字種プロパティセット：
    '.CHG_NumericSize       数字文字を縮小する場合 ALL_Small,そのままの場合:NoAction,拡大する場合:ALL_Wideをセット
    '.CHG_AlphabetSize      アルファベット文字を縮小する場合 ALL_Small,そのままの場合:NoAction,拡大する場合:ALL_Wideをセット
    '.CHG_KigouSize         記号文字を縮小する場合 ALL_Small,そのままの場合:NoAction,拡大する場合:ALL_Wideをセット
    '.CHG_KatakanaSize      カタカナ文字を縮小する場合 ALL_Small,そのままの場合:NoAction,拡大する場合:ALL_Wideをセット
#Region "プロパティ"
    ''' <summary>
    ''' Setters store the value without any check. CkString reads these properties on each call, so
    ''' a change applies from the next validation on.
    ''' </summary>
    Public Property USE_SNumeric() As Boolean
        Set(ByVal Wk_Bool As Boolean)
            C_USE_SNumeric = Wk_Bool
        End Set
        Get
            Return C_USE_SNumeric
        End Get
    End Property
    Public Property USE_SAlphabet() As Boolean
        Set(ByVal Wk_Bool As Boolean)
            C_USE_SAlphabet = Wk_Bool
        End Set
        Get
            Return C_USE_SAlphabet
        End Get
    End Property
    Public Property USE_SKigou() As Boolean
        Set(ByVal Wk_Bool As Boolean)
            C_USE_SKigou = Wk_Bool
        End Set
        Get
            Return C_USE_SKigou
        End Get
    End Property
    Public Property USE_WNumeric() As Boolean
        Set(ByVal Wk_Bool As Boolean)
            C_USE_WNumeric = Wk_Bool
        End Set
        Get
            Return C_USE_WNumeric
        End Get
    End Property
    Public Property USE_WAlphabet() As Boolean
        Set(ByVal Wk_Bool As Boolean)
            C_USE_WAlphabet = Wk_Bool
        End Set
        Get
            Return C_USE_WAlphabet
        End Get
    End Property
    Public Property USE_WKigou() As Boolean
        Set(ByVal Wk_Bool As Boolean)
            C_USE_WKigou = Wk_Bool
        End Set
        Get
            Return C_USE_WKigou
        End Get
    End Property
    Public Property USE_WHiragana_Kanji() As Boolean
        Set(ByVal Wk_Bool As Boolean)
            C_USE_WHiragana_Kanji = Wk_Bool
        End Set
        Get
            Return C_USE_WHiragana_Kanji
        End Get
    End Property
    Public Property USE_SKatakana() As Boolean
        Set(ByVal Wk_Bool As Boolean)
            C_USE_SKatakana = Wk_Bool
        End Set
        Get
            Return C_USE_SKatakana
        End Get
    End Property
    Public Property USE_WKatakana() As Boolean
        Set(ByVal Wk_Bool As Boolean)
            C_USE_WKatakana = Wk_Bool
        End Set
        Get
            Return C_USE_WKatakana
        End Get
    End Property
    Public Property CHG_NumericSize() As Enum_RepSize
        Set(ByVal Wk_RepSize As Enum_RepSize)
            C_CHG_NumericSize = Wk_RepSize
        End Set
        Get
            Return C_CHG_NumericSize
        End Get
    End Property
    Public Property CHG_AlphabetSize() As Enum_RepSize
        Set(ByVal Wk_RepSize As Enum_RepSize)
            C_CHG_AlphabetSize = Wk_RepSize
        End Set
        Get
            Return C_CHG_AlphabetSize
        End Get
    End Property
    Public Property CHG_KigouSize() As Enum_RepSize
        Set(ByVal Wk_RepSize As Enum_RepSize)
            C_CHG_KigouSize = Wk_RepSize
        End Set
        Get
            Return C_CHG_KigouSize
        End Get
    End Property
    Public Property CHG_KatakanaSize() As Enum_RepSize
        Set(ByVal Wk_RepSize As Enum_RepSize)
            C_CHG_KatakanaSize = Wk_RepSize
        End Set
        Get
            Return C_CHG_KatakanaSize
        End Get
    End Property


#End Region


    'NG String登録用メソッド
    Public Sub Add_NG_String(ByVal NG_String() As String)
        ' An empty array returns at once and keeps the previously registered list. Otherwise the
        ' old list is discarded and rebuilt from this one.
        If NG_String.Length < 1 Then
            Exit Sub        '引数0個
        End If
        ' If no entry is kept below, the list stays as this single Nothing element.
        ReDim C_NGString(0)
        Dim wkCnt As Integer = 0        '配列に登録した文字列数

        For I As Integer = 0 To NG_String.Length - 1
            ' A Nothing entry fails both tests, because VB compares Nothing as an empty string, so
            ' it is skipped. The entries that are kept are appended in order, with the array grown
            ' by one each time.
            If IsNothing(NG_String(I)) = False OrElse
            NG_String(I) <> "" Then
                ReDim Preserve C_NGString(wkCnt)
                C_NGString(wkCnt) = NG_String(I)
                wkCnt = wkCnt + 1
            End If
        Next I

    End Sub
    'OK String登録用メソッド
    Public Sub ADD_OK_String(ByVal OK_String() As String)
        ' Same rules as Add_NG_String: an empty array keeps the old list, otherwise the list is
        ' rebuilt and Nothing entries are skipped.
        If OK_String.Length < 1 Then
            Exit Sub        '引数0個
        End If
        ReDim C_OKString(0)
        Dim wkCnt As Integer = 0        '配列に登録した文字列数

        For I As Integer = 0 To OK_String.Length - 1
            If IsNothing(OK_String(I)) = False OrElse
            OK_String(I) <> "" Then   '配列に文字列を登録
                ReDim Preserve C_OKString(wkCnt)
                C_OKString(wkCnt) = OK_String(I)
                wkCnt = wkCnt + 1
            End If
        Next I

    End Sub

    '文字変換処理実行メソッド
    Public Function CkString(ByRef RefString As String) As Integer
        ' RefString is ByRef, so each pass below writes its converted text back to the caller. The
        ' caller keeps that converted text even when a later check returns 0 or an exception is
        ' caught.
        Dim StrWork As String   '戻り文字列
        ' The result stays 0 on every exit except the two that set 1. Each rejection path and each
        ' caught exception therefore reports failure.
        CkString = 0
        Try
            '文字列修飾変換
            '設定に応じた文字修飾に変換し、戻り文字列に格納
            Select Case CHG_NumericSize
                ' Only full-width digits are narrowed; every other character is copied unchanged,
                ' so the length is kept. Example: a full-width 1 followed by a half-width 2 comes
                ' out as the half-width text 12.
                Case Enum_RepSize.ALL_Small
                    Dim sStr As String
                    For I As Integer = 1 To RefString.Length
                        sStr = Mid(RefString, I, 1)
                        If GetValueType(sStr) = Enum_ValueType.WNumeric Then
                            StrWork = StrWork & StrConv(sStr, vbNarrow)
                        Else
                            StrWork = StrWork & sStr
                        End If

                    Next I

                ' Mirror of the case above: only half-width digits are widened, and everything
                ' else is copied.
                Case Enum_RepSize.ALL_Wide
                    Dim sStr As String
                    For I As Integer = 1 To RefString.Length
                        sStr = Mid(RefString, I, 1)
                        If GetValueType(sStr) = Enum_ValueType.SNumeric Then
                            StrWork = StrWork & StrConv(sStr, vbWide)
                        Else
                            StrWork = StrWork & sStr
                        End If
                    Next I

                Case Enum_RepSize.NoAction
                    StrWork = RefString
            End Select

            ' RefString is overwritten before StrWork is cleared so that the next pass classifies
            ' this pass's output, not the original text.
            RefString = StrWork

            ' StrWork must be emptied because each case appends to it character by character.
            StrWork = ""
            Select Case CHG_AlphabetSize
                Case Enum_RepSize.ALL_Small
                    Dim sStr As String
                    For I As Integer = 1 To RefString.Length
                        sStr = Mid(RefString, I, 1)
                        If GetValueType(sStr) = Enum_ValueType.WAlphabet Then
                            StrWork = StrWork & StrConv(sStr, vbNarrow)
                        Else
                            StrWork = StrWork & sStr
                        End If
                    Next I


                Case Enum_RepSize.ALL_Wide
                    Dim sStr As String
                    For I As Integer = 1 To RefString.Length
                        sStr = Mid(RefString, I, 1)
                        If GetValueType(sStr) = Enum_ValueType.SAlphabet Then
                            StrWork = StrWork & StrConv(sStr, vbWide)
                        Else
                            StrWork = StrWork & sStr
                        End If
                    Next I


                Case Enum_RepSize.NoAction

                    StrWork = RefString
            End Select
            RefString = StrWork

            StrWork = ""
            Select Case CHG_KatakanaSize
                ' A full-width voiced katakana can narrow into a base character plus a separate
                ' mark, so this pass can make the text longer.
                Case Enum_RepSize.ALL_Small
                    Dim sStr As String
                    For I As Integer = 1 To RefString.Length
                        sStr = Mid(RefString, I, 1)
                        If GetValueType(sStr) = Enum_ValueType.WKatakana Then
                            StrWork = StrWork & StrConv(sStr, vbNarrow)
                        Else
                            StrWork = StrWork & sStr
                        End If
                    Next I

                Case Enum_RepSize.ALL_Wide
                    Dim sStr As String
                    For I As Integer = 1 To RefString.Length
                        sStr = Mid(RefString, I, 1)
                        If GetValueType(sStr) = Enum_ValueType.SKatakana Then
                            '濁点・半濁点が続くときは、２文字を１文字の全角に変換
                            If StrConv(Mid(RefString, I, 2), vbWide).Length = 1 Then
                                sStr = Mid(RefString, I, 2)
                                I = I + 1
                            End If
                            StrWork = StrWork & StrConv(sStr, vbWide)
                        Else
                            StrWork = StrWork & sStr
                        End If
                    Next I

                Case Enum_RepSize.NoAction
                    StrWork = RefString
            End Select
            RefString = StrWork

            StrWork = ""
            Select Case CHG_KigouSize
                Case Enum_RepSize.ALL_Small
                    Dim sStr As String
                    For I As Integer = 1 To RefString.Length
                        sStr = Mid(RefString, I, 1)
                        If GetValueType(sStr) = Enum_ValueType.WKigou Then
                            StrWork = StrWork & StrConv(sStr, vbNarrow)
                        Else
                            StrWork = StrWork & sStr
                        End If
                    Next I

                Case Enum_RepSize.ALL_Wide
                    Dim sStr As String
                    For I As Integer = 1 To RefString.Length
                        sStr = Mid(RefString, I, 1)
                        ' Only codes GetValueType calls half-width symbols are widened. Half-width
                        ' katakana codes are classified separately and so are never touched by
                        ' this pass.
                        If GetValueType(sStr) = Enum_ValueType.SKigou Then
                            StrWork = StrWork & StrConv(sStr, vbWide)
                        Else
                            StrWork = StrWork & sStr
                        End If
                    Next I

                Case Enum_RepSize.NoAction

                    StrWork = RefString
            End Select
            RefString = StrWork

            'NG文字列のチェック
            If C_NGString.Length > 0 Then
                '入力された文字列中に１文字でもNG文字列があったらEND
                Dim sStr As String
                Dim ngStrCnt As Integer
                ' Every character is compared with every NG entry. The first match shows a message
                ' and returns 0 before the kind check, and an OK entry cannot override it.
                For I As Integer = 1 To RefString.Length
                    sStr = Mid(RefString, I, 1)
                    ngStrCnt = 0
                    For ngStrCnt = 0 To C_NGString.Length - 1
                        If sStr = C_NGString(ngStrCnt) Then
                            MsgBox(sStr & " は入力できません", MsgBoxStyle.OkOnly, "入力エラー")
                            CkString = 0
                            Exit Function
                        End If
                    Next ngStrCnt
                Next I
            End If
            ' Shortcut: with either numeric flag on, text that IsNumeric accepts passes at once
            ' only if the whole text is also an OK entry. And and AndAlso share precedence and
            ' group left to right, so all three conditions are required, and the OK lookup runs
            ' every time. Text failing the shortcut still goes through the per-character check
            ' below.
            If (USE_SNumeric Or USE_WNumeric) = True AndAlso IsNumeric(RefString) And is_OK_String(RefString) = True Then
                CkString = 1
                Exit Function
            End If

            '文字列種別チェック
            For I As Integer = 1 To RefString.Length
                ' １文字ずつ切り出して、チェックルーチンを実行する
                Dim StrMono As String = Mid(RefString, I, 1)
                'チェックルーチン
                If is_OK_String(StrMono) = False Then

                    '設定許可していないものは、チェック不正とする

                    If USE_SNumeric = False And GetValueType(StrMono) = Enum_ValueType.SNumeric Then
                        ' The first disallowed character stops the scan with the result still 0,
                        ' so only that character is reported.
                        MsgBox("半角数字「" & StrMono & "」は入力できません", MsgBoxStyle.Information, "入力エラー")
                        Exit Function
                    End If
                    ' A character has exactly one kind, so at most one of these tests can match
                    ' it. A character whose kind is allowed passes on to the next one.
                    If USE_WNumeric = False And GetValueType(StrMono) = Enum_ValueType.WNumeric Then
                        MsgBox("全角数字「" & StrMono & "」は入力できません", MsgBoxStyle.Information, "入力エラー")
                        Exit Function
                    End If
                    If USE_SAlphabet = False And GetValueType(StrMono) = Enum_ValueType.SAlphabet Then
                        MsgBox("半角アルファベット「" & StrMono & "」は入力できません", MsgBoxStyle.Information, "入力エラー")
                        Exit Function
                    End If
                    If USE_WAlphabet = False And GetValueType(StrMono) = Enum_ValueType.WAlphabet Then
                        MsgBox("全角アルファベット「" & StrMono & "」は入力できません", MsgBoxStyle.Information, "入力エラー")
                        Exit Function
                    End If
                    If USE_SKigou = False And GetValueType(StrMono) = Enum_ValueType.SKigou Then
                        MsgBox("半角記号「" & StrMono & "」は入力できません", MsgBoxStyle.Information, "入力エラー")
                        Exit Function
                    End If
                    If USE_WKigou = False And GetValueType(StrMono) = Enum_ValueType.WKigou Then
                        MsgBox("全角記号「" & StrMono & "」は入力できません", MsgBoxStyle.Information, "入力エラー")
                        Exit Function
                    End If
                    If USE_SKatakana = False And GetValueType(StrMono) = Enum_ValueType.SKatakana Then
                        MsgBox("半角カタカナ「" & StrMono & "」は入力できません", MsgBoxStyle.Information, "入力エラー")
                        Exit Function
                    End If
                    If USE_WKatakana = False And GetValueType(StrMono) = Enum_ValueType.WKatakana Then
                        MsgBox("全角カタカナ「" & StrMono & "」は入力できません", MsgBoxStyle.Information, "入力エラー")
                        Exit Function
                    End If
                    If USE_WHiragana_Kanji = False And GetValueType(StrMono) = Enum_ValueType.WHiraganaKanji Then
                        MsgBox("ひらがな・漢字「" & StrMono & "」は入力できません", MsgBoxStyle.Information, "入力エラー")
                        Exit Function
                    End If

                End If
            Next I

            ' Reached only when no character was rejected. Any exception raised during the passes
            ' or checks lands in the handlers below instead, leaving the result at 0; the null
            ' case shows no message.
            CkString = 1
        Catch Nre As NullReferenceException
            'チェックルーチン戻り値="0"にする 
        Catch ex1 As ArgumentException

            'チェックルーチン戻り値="0"にする
            'メッセージ返却
            MsgBox(ex1.ToString, MsgBoxStyle.Critical, "文字変換に失敗しました")
        Catch ex As Exception
            'チェックルーチン戻り値="0"にする

            'メッセージ返却
            MsgBox(ex.ToString, MsgBoxStyle.Critical)
        End Try

        Exit Function

    End Function

    '確認済み文字列か判定処理
    Private Function is_OK_String(ByVal strRef As String) As Boolean
        ' Linear exact-match search. Before registration the only element is Nothing, which VB
        ' treats as an empty string, so no single character matches it.
        Dim wCnt As Integer
        '初期化
        is_OK_String = False
        wCnt = 0
        For wCnt = 0 To C_OKString.Length - 1
            If strRef = C_OKString(wCnt) Then
                is_OK_String = True
                Exit Function
            End If
        Next

        Exit Function
    End Function

    '文字種取得処理
    '一文字毎にデータ種別を返却する
    Private Function GetValueType(ByVal MonoString As String) As Enum_ValueType
        ' The code treats a negative Asc value as a double-byte character. Each full-width kind
        ' is therefore tested as a negative Asc whose narrowed character falls in the matching
        ' single-byte range. Example: "１" narrows to "1", Asc 49, which lies inside 48 to 57,
        ' so the result is WNumeric.
        GetValueType = Enum_ValueType.Unknown
        ' CkString passes only single characters from Mid here, so this branch guards other calls;
        ' it shows a message and returns Unknown.
        If MonoString.Length <> 1 Then

            MsgBox("文字は１文字のみを指定してください", MsgBoxStyle.Critical, "文字種取得処理エラー")
            GetValueType = Enum_ValueType.Unknown
            Exit Function
        Else
            '漢字種別チェック
            If Asc(MonoString) < 0 And (Asc(StrConv(MonoString, vbNarrow)) > 47 And Asc(StrConv(MonoString, vbNarrow)) < 58) Then
                ' Each full-width test comes before its half-width partner and requires a negative
                ' Asc, so a full-width character never falls into a half-width range.
                GetValueType = Enum_ValueType.WNumeric
            ElseIf Asc(MonoString) > 47 And Asc(MonoString) < 58 Then
                ' Example: Asc of 5 is 53, which is not negative, so the test above fails and the
                ' range 48 to 57 here gives SNumeric.
                GetValueType = Enum_ValueType.SNumeric
            ElseIf Asc(MonoString) < 0 And (Asc(StrConv(MonoString, vbNarrow)) > 64 And Asc(StrConv(MonoString, vbNarrow)) < 91 Or Asc(StrConv(MonoString, vbNarrow)) > 96 And Asc(StrConv(MonoString, vbNarrow)) < 123) Then
                ' The test above groups as 65 to 90 or 97 to 122, because And binds tighter than
                ' Or, so only a character that narrows to an ASCII letter qualifies.
                GetValueType = Enum_ValueType.WAlphabet
            ElseIf Asc(MonoString) > 64 And Asc(MonoString) < 91 Or Asc(MonoString) > 96 And Asc(MonoString) < 123 Then
                GetValueType = Enum_ValueType.SAlphabet
            ElseIf (Asc(MonoString) < 0 And ((Asc(StrConv(MonoString, vbNarrow)) > 165 And Asc(StrConv(MonoString, vbNarrow)) < 176) OrElse
                                             (Asc(StrConv(MonoString, vbNarrow)) > 176 And Asc(StrConv(MonoString, vbNarrow)) < 222) OrElse
                                             (Asc(StrConv(MonoString, vbNarrow)) > 160 And Asc(StrConv(MonoString, vbNarrow)) < 177) OrElse
                                             (Asc(StrConv(MonoString, vbNarrow)) = 176) OrElse
                                             (Asc(StrConv(MonoString, vbNarrow)) > 221 And Asc(StrConv(MonoString, vbNarrow)) < 224))) Then
                ' The five ranges in the test above overlap and together cover 161 through 223
                ' inclusive, checked against the narrowed code of a character whose own Asc is
                ' negative.
                GetValueType = Enum_ValueType.WKatakana
            ElseIf (Asc(MonoString) > 165 And Asc(MonoString) < 176) OrElse
                   (Asc(MonoString) > 176 And Asc(MonoString) < 222) OrElse
                   (Asc(MonoString) > 160 And Asc(MonoString) < 177) OrElse
                   (Asc(MonoString) = 176) OrElse
                   (Asc(MonoString) > 221 And Asc(MonoString) < 224) Then
                ' The same 161 to 223 span, tested on the unconverted code, is left out of the
                ' symbol ranges below, so these codes can never be classed as symbols.
                GetValueType = Enum_ValueType.SKatakana
            ElseIf Asc(MonoString) < 0 And ((Asc(StrConv(MonoString, vbNarrow)) > 0 And Asc(StrConv(MonoString, vbNarrow)) < 48) OrElse
                                            (Asc(StrConv(MonoString, vbNarrow)) > 57 And Asc(StrConv(MonoString, vbNarrow)) < 65) OrElse
                                            (Asc(StrConv(MonoString, vbNarrow)) > 90 And Asc(StrConv(MonoString, vbNarrow)) < 97) OrElse
                                            (Asc(StrConv(MonoString, vbNarrow)) > 122 And Asc(StrConv(MonoString, vbNarrow)) < 161) OrElse
                                            (Asc(StrConv(MonoString, vbNarrow)) > 223)) Then
                ' Symbol codes are 1 to 47, 58 to 64, 91 to 96, 123 to 160 and anything above 223,
                ' which are the codes the digit, letter and katakana tests leave over.
                GetValueType = Enum_ValueType.WKigou
            ElseIf (Asc(MonoString) > 0 And Asc(MonoString) < 48) OrElse
                   (Asc(MonoString) > 57 And Asc(MonoString) < 65) OrElse
                   (Asc(MonoString) > 90 And Asc(MonoString) < 97) OrElse
                   (Asc(MonoString) > 122 And Asc(MonoString) < 161) OrElse
                   (Asc(MonoString) > 223) Then
                ' Example: Asc of # is 35, which lies in 1 to 47, so a half-width # is SKigou.
                GetValueType = Enum_ValueType.SKigou
            Else
                ' Everything else lands here, including a character whose narrowed form still has
                ' a negative Asc, since that fails every range above, and Asc 0.
                GetValueType = Enum_ValueType.WHiraganaKanji
            End If
            Exit Function
        End If
    End Function
    'バリデーテイング処理
    Private Sub TBx0a_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Validating
        ' Empty text is accepted without any check, so CkString's passes never run on an empty
        ' string from here.
        If Me.Text.Length = 0 Then
            Exit Sub        '文字列なしならEND
        End If

        ' Me.Text is a property passed to a ByRef parameter, so VB copies the converted string
        ' back into Text after the call, pass or fail. A 0 result cancels validation, so focus
        ' stays in the control.
        If Me.CkString(Me.Text) = 0 Then    'チェック異常ならキャンセルセット
            e.Cancel = True
        End If
    End Sub
End Class

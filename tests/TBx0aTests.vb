''' <summary>
''' TBx0a をホストと同じ使い方（表示したフォームの上でフォーカス移動・ValidateChildren、
''' または CkString）で確かめる。MsgBox と InfoFrm は DialogWatcher が閉じる。
''' </summary>
Public Class TBx0aTests

    'TBx0a とフォーカスの移り先のボタンを置いたフォームを表示し、TBx0a にフォーカスを置く
    Private Shared Function ShowHost(ByVal box As TBx0a, ByRef bn As Button) As Form
        ' The host is shown modeless, so DialogWatcher, which only acts on modal forms, leaves it
        ' open.
        Dim frm As New Form
        bn = New Button
        bn.Top = 40
        frm.Controls.Add(box)
        frm.Controls.Add(bn)
        frm.Show()
        box.Focus()
        ' Lets the show and focus take effect before the test sets text or moves focus.
        Application.DoEvents()
        Return frm
    End Function

    <Fact>
    Public Sub Splash_ShowsTitleImageAndOK_ClosesByItselfOrAtOnceOnOK()
        Using w As New DialogWatcher
            w.CloseSplash = False
            Dim sw = Diagnostics.Stopwatch.StartNew()
            Dim box As New TBx0a
            ' The range shows the constructor blocks for about three seconds while the splash
            ' closes itself.
            Assert.InRange(sw.ElapsedMilliseconds, 2900, 6000)
            Dim frm As Form = w.Shown.Single()
            Assert.Equal("便利なTextBox  by WelleNor.Ltd", frm.Text)
            Assert.NotNull(frm.BackgroundImage)
            ' Already hidden when the constructor returns, so the splash was modal and had closed
            ' before control came back.
            Assert.False(frm.Visible)

            'OK ボタンがあれば DialogWatcher がそれを押して、すぐに閉じる
            w.CloseSplash = True
            sw.Restart()
            box = New TBx0a
            ' Pressing OK on a 50 ms tick ends the wait almost at once; the margin allows for
            ' timer delay.
            Assert.InRange(sw.ElapsedMilliseconds, 0, 1500)
        End Using
    End Sub

    <Fact>
    Public Sub WidthConversion_WritesConvertedTextBackWhenFocusLeaves()
        Using w As New DialogWatcher
            Dim box As New TBx0a
            box.CHG_NumericSize = Enum_RepSize.ALL_Small
            box.CHG_AlphabetSize = Enum_RepSize.ALL_Small
            box.CHG_KatakanaSize = Enum_RepSize.ALL_Wide
            Dim bn As Button = Nothing
            Using frm = ShowHost(box, bn)
                box.Text = "１２ａｱ"
                ' Moving focus runs Validating: "１２ａｱ" becomes "12aア", and the half-width
                ' katakana, refused by default, is made full-width before the check, so no message
                ' appears.
                bn.Focus()
                Assert.Equal("12aア", box.Text)
                Assert.Same(bn, frm.ActiveControl)
            End Using
            Assert.Empty(w.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' Each case sets one CHG property and shows that only its kind changes, e.g. "１ａ" with numeric
    ''' ALL_Small gives "1ａ"; "ｶﾞﾊﾟｱ" shows voiced marks merged into their letter, five characters
    ''' becoming three.
    ''' </summary>
    <Theory>
    <InlineData("CHG_NumericSize", Enum_RepSize.ALL_Small, "１ａ", "1ａ")>
    <InlineData("CHG_NumericSize", Enum_RepSize.ALL_Wide, "1a", "１a")>
    <InlineData("CHG_AlphabetSize", Enum_RepSize.ALL_Small, "ａ１", "a１")>
    <InlineData("CHG_AlphabetSize", Enum_RepSize.ALL_Wide, "a1", "ａ1")>
    <InlineData("CHG_KatakanaSize", Enum_RepSize.ALL_Small, "ア！", "ｱ！")>
    <InlineData("CHG_KatakanaSize", Enum_RepSize.ALL_Wide, "ｱ!", "ア!")>
    <InlineData("CHG_KatakanaSize", Enum_RepSize.ALL_Wide, "ｶﾞﾊﾟｱ", "ガパア")>
    <InlineData("CHG_KigouSize", Enum_RepSize.ALL_Small, "！ア", "!ア")>
    <InlineData("CHG_KigouSize", Enum_RepSize.ALL_Wide, "!ｱ", "！ｱ")>
    Public Sub EachChgPass_ConvertsOnlyItsKind(ByVal prop As String, ByVal size As Enum_RepSize, ByVal text As String, ByVal expected As String)
        Using w As New DialogWatcher
            Dim box As New TBx0a
            ' Lets the half-width katakana produced by the katakana ALL_Small case pass the check.
            box.USE_SKatakana = True
            CallByName(box, prop, CallType.Let, size)
            ' CkString takes the text by reference, returns 1 when it is accepted and writes the
            ' converted text back.
            Assert.Equal(1, box.CkString(text))
            Assert.Equal(expected, text)
        End Using
    End Sub

    <Fact>
    Public Sub KindNotAllowed_IsRejectedWithItsMessageAndFocusStays()
        Using w As New DialogWatcher
            Dim box As New TBx0a
            Dim bn As Button = Nothing
            Using frm = ShowHost(box, bn)
                box.Text = "aｱ"
                bn.Focus()
                ' The message names the kind and the character, and the cancelled Validating keeps
                ' focus on the box.
                Assert.Equal({"半角カタカナ「ｱ」は入力できません"}, w.Messages)
                Assert.Same(box, frm.ActiveControl)
            End Using
        End Using
    End Sub

    <Theory>
    <InlineData("USE_SNumeric", "1", "半角数字「1」は入力できません")>
    <InlineData("USE_WNumeric", "１", "全角数字「１」は入力できません")>
    <InlineData("USE_SAlphabet", "a", "半角アルファベット「a」は入力できません")>
    <InlineData("USE_WAlphabet", "ａ", "全角アルファベット「ａ」は入力できません")>
    <InlineData("USE_SKigou", "!", "半角記号「!」は入力できません")>
    <InlineData("USE_WKigou", "！", "全角記号「！」は入力できません")>
    <InlineData("USE_SKatakana", "ｱ", "半角カタカナ「ｱ」は入力できません")>
    <InlineData("USE_WKatakana", "ア", "全角カタカナ「ア」は入力できません")>
    <InlineData("USE_WHiragana_Kanji", "漢", "ひらがな・漢字「漢」は入力できません")>
    Public Sub EachUseFlag_GovernsItsKind(ByVal prop As String, ByVal ch As String, ByVal message As String)
        Using w As New DialogWatcher
            Dim box As New TBx0a
            CallByName(box, prop, CallType.Let, False)
            ' Turning the flag off gives 0 and the one message; turning it on gives 1 with no
            ' further message.
            Assert.Equal(0, box.CkString(ch))
            CallByName(box, prop, CallType.Let, True)
            Assert.Equal(1, box.CkString(ch))
            Assert.Equal({message}, w.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub NewBox_TakesEveryKindButHalfWidthKatakana()
        Using w As New DialogWatcher
            Dim box As New TBx0a
            ' A new box accepts every kind in this string; half-width katakana alone is refused.
            Assert.Equal(1, box.CkString("1１aａ!！テストあ漢"))
            Assert.Equal(0, box.CkString("ｱ"))
            Assert.Equal({"半角カタカナ「ｱ」は入力できません"}, w.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub NGList_RejectsItsCharacter()
        Using w As New DialogWatcher
            Dim box As New TBx0a
            box.Add_NG_String(New String() {"x"})
            Dim bn As Button = Nothing
            Using frm = ShowHost(box, bn)
                box.Text = "axb"
                ' ValidateChildren returns False because the box's Validating was cancelled;
                ' NG-list messages name only the character, with no kind.
                Assert.False(frm.ValidateChildren())
                box.Text = "ab"
                Assert.True(frm.ValidateChildren())
            End Using
            Assert.Equal({"x は入力できません"}, w.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub NGList_KeptByAnEmptyCall_AndWinsOverOKList()
        Using w As New DialogWatcher
            Dim box As New TBx0a
            box.Add_NG_String(New String() {"x"})
            ' An empty array leaves the NG list as it was instead of clearing it.
            box.Add_NG_String(New String() {})
            box.ADD_OK_String(New String() {"x"})
            Assert.Equal(0, box.CkString("x"))
            Assert.Equal({"x は入力できません"}, w.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub OKList_LetsListedCharacterOfDisallowedKindThrough()
        Using w As New DialogWatcher
            Dim box As New TBx0a
            box.ADD_OK_String(New String() {"ｱ"})
            Dim bn As Button = Nothing
            Using frm = ShowHost(box, bn)
                box.Text = "ｱ"
                ' A single-character OK entry passes that character on its own, while the
                ' characters next to it are still checked, so "ｱｲ" fails on "ｲ".
                Assert.True(frm.ValidateChildren())
                box.Text = "ｱｲ"
                Assert.False(frm.ValidateChildren())
            End Using
            Assert.Equal({"半角カタカナ「ｲ」は入力できません"}, w.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub OKList_WholeNumberPassesOnlyWhileNumeralsAreAllowed()
        Using w As New DialogWatcher
            Dim box As New TBx0a
            box.USE_SKigou = False
            box.ADD_OK_String(New String() {"-1.5"})
            ' "-1.5" passes only as the whole input; "-2.5" is refused on its leading "-".
            Assert.Equal(1, box.CkString("-1.5"))
            Assert.Equal(0, box.CkString("-2.5"))
            box.USE_SNumeric = False
            box.USE_WNumeric = False
            ' With numerals off, the whole-string match no longer helps, and the reported
            ' character is still the "-".
            Assert.Equal(0, box.CkString("-1.5"))
            Assert.Equal({"半角記号「-」は入力できません", "半角記号「-」は入力できません"}, w.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub Validating_EmptyPasses_AcceptedLetsFocusGo_RejectedStaysCancelled()
        Using w As New DialogWatcher
            Dim box As New TBx0a
            box.USE_SAlphabet = False
            box.USE_WHiragana_Kanji = False
            box.USE_WKatakana = False
            Dim bn As Button = Nothing
            Using frm = ShowHost(box, bn)
                bn.Focus()
                ' Empty text passes, so focus leaves freely.
                Assert.Same(bn, frm.ActiveControl)
                box.Focus()
                box.Text = "a"
                bn.Focus()
                Assert.Same(box, frm.ActiveControl)
                ' A second attempt is refused again and shows the message again, which gives the
                ' two identical messages below.
                bn.Focus()
                Assert.Same(box, frm.ActiveControl)
                box.Text = "1"
                bn.Focus()
                ' Numerals are still allowed, so "1" passes and focus finally moves.
                Assert.Same(bn, frm.ActiveControl)
            End Using
            Assert.Equal({"半角アルファベット「a」は入力できません", "半角アルファベット「a」は入力できません"}, w.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub CkString_ReturnsResultAndHandsBackConvertedTextEvenOnRejection()
        Using w As New DialogWatcher
            Dim box As New TBx0a
            box.CHG_NumericSize = Enum_RepSize.ALL_Small
            box.Add_NG_String(New String() {"x"})
            Dim text As String = "１x"
            Assert.Equal(0, box.CkString(text))
            ' The conversion is written back even though the "x" causes the rejection.
            Assert.Equal("1x", text)
            ' Nothing returns 0 without a message, so only one message is recorded.
            Assert.Equal(0, box.CkString(Nothing))
            Assert.Equal({"x は入力できません"}, w.Messages)
        End Using
    End Sub
End Class

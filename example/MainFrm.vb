''' <summary>
''' TBx0a を使うホスト側の例：フォームに TBx0a とボタンを置く。
''' TBx0a からフォーカスが離れると Validating でチェックが走る。
''' </summary>
Public Class MainFrm
    Inherits System.Windows.Forms.Form

    Friend WithEvents Txt_Input As TelneDex.Cmplib.TextBox.TBx0a
    Friend WithEvents bn_Next As System.Windows.Forms.Button

    Public Sub New()
        ' Constructing the box does not return until its splash has closed, so building this form
        ' waits for it as well.
        Txt_Input = New TelneDex.Cmplib.TextBox.TBx0a   'ここでスプラッシュが開く
        Txt_Input.Location = New System.Drawing.Point(16, 16)
        Txt_Input.Size = New System.Drawing.Size(240, 19)
        '数字・アルファベットは半角に、カタカナは全角に修正する
        Txt_Input.CHG_NumericSize = TelneDex.Cmplib.TextBox.TBx0a.Enum_RepSize.ALL_Small
        Txt_Input.CHG_AlphabetSize = TelneDex.Cmplib.TextBox.TBx0a.Enum_RepSize.ALL_Small
        Txt_Input.CHG_KatakanaSize = TelneDex.Cmplib.TextBox.TBx0a.Enum_RepSize.ALL_Wide
        ' Half-width symbols are refused here, so among them only the hyphen put on the OK list
        ' below gets through.
        Txt_Input.USE_SKigou = False
        ' An NG entry is refused even when the OK list also holds it, as the tests check.
        Txt_Input.Add_NG_String(New String() {"@"})
        Txt_Input.ADD_OK_String(New String() {"-"})

        bn_Next = New System.Windows.Forms.Button
        bn_Next.Location = New System.Drawing.Point(16, 48)
        bn_Next.Text = "次へ"

        Me.Text = "TBx0a の例"
        Me.ClientSize = New System.Drawing.Size(272, 88)
        Me.Controls.Add(Txt_Input)
        Me.Controls.Add(bn_Next)
    End Sub

    Public Shared Sub Main()
        ' Runs the message loop until this form closes; the box's checks run inside this loop
        ' whenever focus leaves it.
        System.Windows.Forms.Application.Run(New MainFrm)
    End Sub
End Class

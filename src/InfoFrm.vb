''' <summary>
''' Dialog that closes itself after a delay or on OK: loading starts tmr_01, and each tick adds the
''' timer's Interval to TmrCount and closes the form once that total has reached 3000.
''' </summary>
Friend Class InfoFrm

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加

    End Sub

    Dim TmrCount As Integer
    Private Sub InfoFrm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tmr_01.Enabled = True
        tmr_01.Start()

    End Sub

    Private Sub tmr_01_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr_01.Tick
        If TmrCount >= 3000 Then
            Me.Close()
        End If
        TmrCount = TmrCount + tmr_01.Interval
    End Sub

    Private Sub bn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bn_OK.Click
        Me.Close()
    End Sub
End Class

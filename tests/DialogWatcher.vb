''' <summary>
''' テスト用：モーダルで開いたフォーム（InfoFrm・MsgBox）をタイマーで見つけて記録し、閉じる。
''' InfoFrm は OK ボタンで閉じる。CloseSplash = False なら InfoFrm は自分で閉じるまで待つ。
''' </summary>
Friend Class DialogWatcher
    Implements IDisposable

    ''' <summary>
    ''' Each modal form is added once, in the order the timer first sees it; Messages depends on
    ''' that order.
    ''' </summary>
    Public ReadOnly Shown As New List(Of Form)
    Public CloseSplash As Boolean = True
    ''' <summary>
    ''' A Windows Forms timer ticks only while the thread pumps messages, and the modal dialog's own
    ''' loop does that, so the watcher still runs while the test is blocked in it.
    ''' </summary>
    Private WithEvents Tmr As New Timer With {.Interval = 50}

    Public Sub New()
        Tmr.Start()
    End Sub

    'MsgBox の本文（Mono の MessageBoxForm が持つ）を出た順に返す
    Public ReadOnly Property Messages() As String()
        Get
            ' GetField returns Nothing for a form without that field, so any other modal form here
            ' would make this throw.
            Return Shown.Where(Function(f) f.Name <> "InfoFrm").Select(Function(f) CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))).ToArray()
        End Get
    End Property

    Private Sub Tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Tmr.Tick
        ' The snapshot is needed because closing a form inside the loop changes the open-forms
        ' collection.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If f.Modal AndAlso Not Shown.Contains(f) Then
                Shown.Add(f)
                If f.Name <> "InfoFrm" Then
                    f.Close()
                ElseIf CloseSplash Then
                    ' First throws if the splash has no button labelled OK.
                    f.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                End If
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tmr.Dispose()
    End Sub
End Class

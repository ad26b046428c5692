Partial Friend Class InfoFrm
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    'フォームは、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents bn_OK As System.Windows.Forms.Button
    Friend WithEvents tmr_01 As System.Windows.Forms.Timer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(InfoFrm))
        Me.bn_OK = New System.Windows.Forms.Button
        Me.tmr_01 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'bn_OK
        '
        Me.bn_OK.Location = New System.Drawing.Point(336, 280)
        Me.bn_OK.Name = "bn_OK"
        Me.bn_OK.Size = New System.Drawing.Size(104, 24)
        Me.bn_OK.TabIndex = 0
        Me.bn_OK.Text = "OK"
        '
        'InfoFrm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(472, 325)
        Me.ControlBox = False
        Me.Controls.Add(Me.bn_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "InfoFrm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "便利なTextBox  by WelleNor.Ltd"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

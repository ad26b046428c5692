Partial Class TBx0a
    Inherits System.Windows.Forms.TextBox

#Region " Windows フォーム デザイナで生成されたコード "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents CustumTextBox As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CustumTextBox = New System.Windows.Forms.TextBox
        '
        'CustumTextBox
        '
        Me.CustumTextBox.Location = New System.Drawing.Point(17, 17)
        Me.CustumTextBox.Name = "CustumTextBox"
        Me.CustumTextBox.TabIndex = 0
        Me.CustumTextBox.Text = ""


    End Sub

#End Region

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class hasAlertDialog
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
	Me.components = New System.ComponentModel.Container
	Me.alertTimer = New System.Windows.Forms.Timer(Me.components)
	Me.lblAlertMsg = New System.Windows.Forms.Label
	Me.lblCloseRemainMsg = New System.Windows.Forms.Label
	Me.SuspendLayout()
	'
	'lblAlertMsg
	'
	Me.lblAlertMsg.AutoSize = True
	Me.lblAlertMsg.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
	Me.lblAlertMsg.ForeColor = System.Drawing.Color.Red
	Me.lblAlertMsg.Location = New System.Drawing.Point(33, 23)
	Me.lblAlertMsg.Name = "lblAlertMsg"
	Me.lblAlertMsg.Size = New System.Drawing.Size(466, 14)
	Me.lblAlertMsg.TabIndex = 1
	Me.lblAlertMsg.Text = "시간을 변경할 경우에는 관할 지방청의 감사대상이 될 수 있습니다."
	'
	'lblCloseRemainMsg
	'
	Me.lblCloseRemainMsg.AutoSize = True
	Me.lblCloseRemainMsg.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
	Me.lblCloseRemainMsg.Location = New System.Drawing.Point(141, 54)
	Me.lblCloseRemainMsg.Name = "lblCloseRemainMsg"
	Me.lblCloseRemainMsg.Size = New System.Drawing.Size(17, 12)
	Me.lblCloseRemainMsg.TabIndex = 2
	Me.lblCloseRemainMsg.Text = "   "
	'
	'hasAlertDialog
	'
	Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
	Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
	Me.ClientSize = New System.Drawing.Size(528, 99)
	Me.Controls.Add(Me.lblCloseRemainMsg)
	Me.Controls.Add(Me.lblAlertMsg)
	Me.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
	Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
	Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
	Me.MaximizeBox = False
	Me.MinimizeBox = False
	Me.Name = "hasAlertDialog"
	Me.ShowInTaskbar = False
	Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
	Me.Text = " 학원정보 Agent"
	Me.TopMost = True
	Me.ResumeLayout(False)
	Me.PerformLayout()

End Sub
	Friend WithEvents alertTimer As System.Windows.Forms.Timer
	Friend WithEvents lblAlertMsg As System.Windows.Forms.Label
	Friend WithEvents lblCloseRemainMsg As System.Windows.Forms.Label
End Class

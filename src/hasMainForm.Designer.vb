<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class hasMainForm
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
	Me.hasIconDrawTimer = New System.Windows.Forms.Timer(Me.components)
	Me.hasNotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
	Me.tbSysDate = New System.Windows.Forms.TextBox
	Me.SuspendLayout()
	'
	'tbSysDate
	'
	Me.tbSysDate.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
	Me.tbSysDate.Location = New System.Drawing.Point(24, 20)
	Me.tbSysDate.Name = "tbSysDate"
	Me.tbSysDate.ReadOnly = True
	Me.tbSysDate.Size = New System.Drawing.Size(240, 25)
	Me.tbSysDate.TabIndex = 0
	Me.tbSysDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
	'
	'hasMainForm
	'
	Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
	Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
	Me.ClientSize = New System.Drawing.Size(288, 65)
	Me.Controls.Add(Me.tbSysDate)
	Me.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
	Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
	Me.MaximizeBox = False
	Me.Name = "hasMainForm"
	Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
	Me.Text = " 학원정보 Agent"
	Me.ResumeLayout(False)
	Me.PerformLayout()

End Sub
	Friend WithEvents hasIconDrawTimer As System.Windows.Forms.Timer
	Friend WithEvents hasNotifyIcon As System.Windows.Forms.NotifyIcon
	Friend WithEvents tbSysDate As System.Windows.Forms.TextBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GlobalChatSetting
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkG1Enable = New System.Windows.Forms.CheckBox
        Me.txtG1Channel = New System.Windows.Forms.TextBox
        Me.txtG1Short = New System.Windows.Forms.TextBox
        Me.chkG2Enable = New System.Windows.Forms.CheckBox
        Me.txtG2Channel = New System.Windows.Forms.TextBox
        Me.txtG2Short = New System.Windows.Forms.TextBox
        Me.lblChannel = New System.Windows.Forms.Label
        Me.lblShort = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'chkG1Enable
        '
        Me.chkG1Enable.Location = New System.Drawing.Point(12, 30)
        Me.chkG1Enable.Name = "chkG1Enable"
        Me.chkG1Enable.Size = New System.Drawing.Size(100, 20)
        Me.chkG1Enable.TabIndex = 0
        Me.chkG1Enable.Text = "Enable Global &1"
        '
        'txtG1Channel
        '
        Me.txtG1Channel.Location = New System.Drawing.Point(118, 29)
        Me.txtG1Channel.Name = "txtG1Channel"
        Me.txtG1Channel.Size = New System.Drawing.Size(120, 20)
        Me.txtG1Channel.TabIndex = 1
        '
        'txtG1Short
        '
        Me.txtG1Short.Location = New System.Drawing.Point(244, 29)
        Me.txtG1Short.Name = "txtG1Short"
        Me.txtG1Short.Size = New System.Drawing.Size(40, 20)
        Me.txtG1Short.TabIndex = 2
        '
        'chkG2Enable
        '
        Me.chkG2Enable.Location = New System.Drawing.Point(12, 56)
        Me.chkG2Enable.Name = "chkG2Enable"
        Me.chkG2Enable.Size = New System.Drawing.Size(100, 20)
        Me.chkG2Enable.TabIndex = 3
        Me.chkG2Enable.Text = "Enable Global &2"
        '
        'txtG2Channel
        '
        Me.txtG2Channel.Location = New System.Drawing.Point(118, 55)
        Me.txtG2Channel.Name = "txtG2Channel"
        Me.txtG2Channel.Size = New System.Drawing.Size(120, 20)
        Me.txtG2Channel.TabIndex = 4
        '
        'txtG2Short
        '
        Me.txtG2Short.Location = New System.Drawing.Point(244, 55)
        Me.txtG2Short.Name = "txtG2Short"
        Me.txtG2Short.Size = New System.Drawing.Size(40, 20)
        Me.txtG2Short.TabIndex = 5
        '
        'lblChannel
        '
        Me.lblChannel.Location = New System.Drawing.Point(115, 9)
        Me.lblChannel.Name = "lblChannel"
        Me.lblChannel.Size = New System.Drawing.Size(120, 16)
        Me.lblChannel.TabIndex = 6
        Me.lblChannel.Text = "Channel name"
        '
        'lblShort
        '
        Me.lblShort.Location = New System.Drawing.Point(241, 9)
        Me.lblShort.Name = "lblShort"
        Me.lblShort.Size = New System.Drawing.Size(60, 16)
        Me.lblShort.TabIndex = 7
        Me.lblShort.Text = "Short tag"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(128, 88)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(209, 88)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        '
        'GlobalChatSetting
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(296, 123)
        Me.Controls.Add(Me.chkG1Enable)
        Me.Controls.Add(Me.txtG1Channel)
        Me.Controls.Add(Me.txtG1Short)
        Me.Controls.Add(Me.chkG2Enable)
        Me.Controls.Add(Me.txtG2Channel)
        Me.Controls.Add(Me.txtG2Short)
        Me.Controls.Add(Me.lblChannel)
        Me.Controls.Add(Me.lblShort)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GlobalChatSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Global Chat Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkG1Enable As System.Windows.Forms.CheckBox
    Friend WithEvents txtG1Channel As System.Windows.Forms.TextBox
    Friend WithEvents txtG1Short As System.Windows.Forms.TextBox
    Friend WithEvents chkG2Enable As System.Windows.Forms.CheckBox
    Friend WithEvents txtG2Channel As System.Windows.Forms.TextBox
    Friend WithEvents txtG2Short As System.Windows.Forms.TextBox
    Friend WithEvents lblChannel As System.Windows.Forms.Label
    Friend WithEvents lblShort As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

End Class

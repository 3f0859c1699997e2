Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームは dispose をオーバーライドしてコンポーネントのリストをクリーンアップします。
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
    Friend WithEvents Clock_M As System.Windows.Forms.TextBox
    Friend WithEvents Clock_N As System.Windows.Forms.ComboBox
    Friend WithEvents GAIN As System.Windows.Forms.ComboBox
    Friend WithEvents TriggerSel As System.Windows.Forms.ComboBox
    Friend WithEvents TriggerLevel As System.Windows.Forms.TextBox
    Friend WithEvents PreTriggerLen As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents BufferLen As System.Windows.Forms.TextBox
    Friend WithEvents ID_SEL As System.Windows.Forms.ComboBox
    Friend WithEvents Timer_Set_Btn As System.Windows.Forms.Button
    Friend WithEvents OPEN_CLOSE_Btn As System.Windows.Forms.Button
    Friend WithEvents Input_Set_Btn As System.Windows.Forms.Button
    Friend WithEvents StatusMessage As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Soft_Trigger_Btn As System.Windows.Forms.Button
    Friend WithEvents Sampling_Stop_Btn As System.Windows.Forms.Button
    Friend WithEvents HPF As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Sampling_Start_Btn As System.Windows.Forms.Button

    ' メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    ' Windows フォーム デザイナを使用して変更できます。  
    ' コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Timer_Set_Btn = New System.Windows.Forms.Button()
        Me.Input_Set_Btn = New System.Windows.Forms.Button()
        Me.Sampling_Start_Btn = New System.Windows.Forms.Button()
        Me.Sampling_Stop_Btn = New System.Windows.Forms.Button()
        Me.Soft_Trigger_Btn = New System.Windows.Forms.Button()
        Me.Clock_M = New System.Windows.Forms.TextBox()
        Me.Clock_N = New System.Windows.Forms.ComboBox()
        Me.HPF = New System.Windows.Forms.ComboBox()
        Me.GAIN = New System.Windows.Forms.ComboBox()
        Me.TriggerSel = New System.Windows.Forms.ComboBox()
        Me.TriggerLevel = New System.Windows.Forms.TextBox()
        Me.PreTriggerLen = New System.Windows.Forms.TextBox()
        Me.BufferLen = New System.Windows.Forms.TextBox()
        Me.StatusMessage = New System.Windows.Forms.Label()
        Me.OPEN_CLOSE_Btn = New System.Windows.Forms.Button()
        Me.ID_SEL = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Timer_Set_Btn
        '
        Me.Timer_Set_Btn.Location = New System.Drawing.Point(16, 24)
        Me.Timer_Set_Btn.Name = "Timer_Set_Btn"
        Me.Timer_Set_Btn.Size = New System.Drawing.Size(96, 24)
        Me.Timer_Set_Btn.TabIndex = 0
        Me.Timer_Set_Btn.Text = "TimerSet"
        '
        'Input_Set_Btn
        '
        Me.Input_Set_Btn.Location = New System.Drawing.Point(16, 88)
        Me.Input_Set_Btn.Name = "Input_Set_Btn"
        Me.Input_Set_Btn.Size = New System.Drawing.Size(96, 24)
        Me.Input_Set_Btn.TabIndex = 1
        Me.Input_Set_Btn.Text = "InputSet"
        '
        'Sampling_Start_Btn
        '
        Me.Sampling_Start_Btn.Location = New System.Drawing.Point(16, 160)
        Me.Sampling_Start_Btn.Name = "Sampling_Start_Btn"
        Me.Sampling_Start_Btn.Size = New System.Drawing.Size(96, 24)
        Me.Sampling_Start_Btn.TabIndex = 2
        Me.Sampling_Start_Btn.Text = "SamplingStart"
        '
        'Sampling_Stop_Btn
        '
        Me.Sampling_Stop_Btn.Location = New System.Drawing.Point(16, 184)
        Me.Sampling_Stop_Btn.Name = "Sampling_Stop_Btn"
        Me.Sampling_Stop_Btn.Size = New System.Drawing.Size(96, 24)
        Me.Sampling_Stop_Btn.TabIndex = 3
        Me.Sampling_Stop_Btn.Text = "SamplingStop"
        '
        'Soft_Trigger_Btn
        '
        Me.Soft_Trigger_Btn.Location = New System.Drawing.Point(16, 240)
        Me.Soft_Trigger_Btn.Name = "Soft_Trigger_Btn"
        Me.Soft_Trigger_Btn.Size = New System.Drawing.Size(96, 24)
        Me.Soft_Trigger_Btn.TabIndex = 4
        Me.Soft_Trigger_Btn.Text = "SoftTrigger"
        '
        'Clock_M
        '
        Me.Clock_M.Location = New System.Drawing.Point(152, 32)
        Me.Clock_M.Name = "Clock_M"
        Me.Clock_M.Size = New System.Drawing.Size(72, 19)
        Me.Clock_M.TabIndex = 5
        Me.Clock_M.Text = "TextBox1"
        '
        'Clock_N
        '
        Me.Clock_N.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Clock_N.Items.AddRange(New Object() {"0", "1", "2", "3", "4"})
        Me.Clock_N.Location = New System.Drawing.Point(272, 32)
        Me.Clock_N.Name = "Clock_N"
        Me.Clock_N.Size = New System.Drawing.Size(56, 20)
        Me.Clock_N.TabIndex = 6
        '
        'HPF
        '
        Me.HPF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HPF.Items.AddRange(New Object() {"0.1Hz", "1Hz", "10Hz"})
        Me.HPF.Location = New System.Drawing.Point(152, 88)
        Me.HPF.Name = "HPF"
        Me.HPF.Size = New System.Drawing.Size(72, 20)
        Me.HPF.TabIndex = 7
        '
        'GAIN
        '
        Me.GAIN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GAIN.Items.AddRange(New Object() {"*1", "*10", "*100"})
        Me.GAIN.Location = New System.Drawing.Point(272, 88)
        Me.GAIN.Name = "GAIN"
        Me.GAIN.Size = New System.Drawing.Size(64, 20)
        Me.GAIN.TabIndex = 8
        '
        'TriggerSel
        '
        Me.TriggerSel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TriggerSel.Items.AddRange(New Object() {"Soft", "Upper", "Lower", "ABS", "UpEdge", "DownEdge"})
        Me.TriggerSel.Location = New System.Drawing.Point(152, 160)
        Me.TriggerSel.Name = "TriggerSel"
        Me.TriggerSel.Size = New System.Drawing.Size(72, 20)
        Me.TriggerSel.TabIndex = 9
        '
        'TriggerLevel
        '
        Me.TriggerLevel.Location = New System.Drawing.Point(272, 160)
        Me.TriggerLevel.Name = "TriggerLevel"
        Me.TriggerLevel.Size = New System.Drawing.Size(72, 19)
        Me.TriggerLevel.TabIndex = 10
        Me.TriggerLevel.Text = "TextBox2"
        '
        'PreTriggerLen
        '
        Me.PreTriggerLen.Location = New System.Drawing.Point(152, 208)
        Me.PreTriggerLen.Name = "PreTriggerLen"
        Me.PreTriggerLen.Size = New System.Drawing.Size(72, 19)
        Me.PreTriggerLen.TabIndex = 11
        Me.PreTriggerLen.Text = "TextBox3"
        '
        'BufferLen
        '
        Me.BufferLen.Location = New System.Drawing.Point(272, 208)
        Me.BufferLen.Name = "BufferLen"
        Me.BufferLen.Size = New System.Drawing.Size(72, 19)
        Me.BufferLen.TabIndex = 12
        Me.BufferLen.Text = "TextBox4"
        '
        'StatusMessage
        '
        Me.StatusMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.StatusMessage.Location = New System.Drawing.Point(16, 280)
        Me.StatusMessage.Name = "StatusMessage"
        Me.StatusMessage.Size = New System.Drawing.Size(328, 56)
        Me.StatusMessage.TabIndex = 13
        '
        'OPEN_CLOSE_Btn
        '
        Me.OPEN_CLOSE_Btn.Location = New System.Drawing.Point(104, 368)
        Me.OPEN_CLOSE_Btn.Name = "OPEN_CLOSE_Btn"
        Me.OPEN_CLOSE_Btn.Size = New System.Drawing.Size(96, 32)
        Me.OPEN_CLOSE_Btn.TabIndex = 14
        Me.OPEN_CLOSE_Btn.Text = "OPEN"
        '
        'ID_SEL
        '
        Me.ID_SEL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ID_SEL.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "A", "B", "C", "D", "E", "F"})
        Me.ID_SEL.Location = New System.Drawing.Point(24, 376)
        Me.ID_SEL.Name = "ID_SEL"
        Me.ID_SEL.Size = New System.Drawing.Size(48, 20)
        Me.ID_SEL.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(176, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 16)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "M"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(288, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(16, 16)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "N"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(232, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 16)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "×10^"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(152, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 16)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "HighPassFilter"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(272, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 16)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Gain"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(152, 144)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 16)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "TriggerType"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(272, 144)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 16)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "TriggerLevel"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(152, 192)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 16)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "PreTriggerLen"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(272, 192)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 16)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "BufferLen"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(385, 409)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label10, Me.Label9, Me.Label8, Me.Label7, Me.Label6, Me.Label5, Me.Label4, Me.Label3, Me.Label2, Me.ID_SEL, Me.OPEN_CLOSE_Btn, Me.StatusMessage, Me.BufferLen, Me.PreTriggerLen, Me.TriggerLevel, Me.TriggerSel, Me.GAIN, Me.HPF, Me.Clock_N, Me.Clock_M, Me.Soft_Trigger_Btn, Me.Sampling_Stop_Btn, Me.Sampling_Start_Btn, Me.Input_Set_Btn, Me.Timer_Set_Btn})
        Me.Name = "Form1"
        Me.Text = "TUSB-S01ACC Sample Program VB.NET"
        Me.ResumeLayout(False)

    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.TrackBar2 = New System.Windows.Forms.TrackBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TrackBar3 = New System.Windows.Forms.TrackBar()
        Me.TrackBar4 = New System.Windows.Forms.TrackBar()
        Me.TrackBar5 = New System.Windows.Forms.TrackBar()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.selectDuration = New System.Windows.Forms.TrackBar()
        Me.frequenzTrackbar = New System.Windows.Forms.TrackBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtDuration = New System.Windows.Forms.TextBox()
        Me.txtInt = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtTotalTime = New System.Windows.Forms.TextBox()
        Me.SelectTime = New System.Windows.Forms.TrackBar()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.selectDuration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.frequenzTrackbar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.SelectTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(204, 167)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "5Hz"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(285, 167)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "82Hz"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(366, 167)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 6
        Me.Button3.Text = "100Hz"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(447, 167)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 7
        Me.Button4.Text = "200Hz"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'TrackBar2
        '
        Me.TrackBar2.LargeChange = 1
        Me.TrackBar2.Location = New System.Drawing.Point(206, 196)
        Me.TrackBar2.Minimum = 1
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.Size = New System.Drawing.Size(75, 45)
        Me.TrackBar2.TabIndex = 8
        Me.TrackBar2.TickFrequency = 10
        Me.TrackBar2.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TrackBar2.Value = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(97, 206)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Duration in seconds:"
        '
        'TrackBar3
        '
        Me.TrackBar3.LargeChange = 1
        Me.TrackBar3.Location = New System.Drawing.Point(285, 196)
        Me.TrackBar3.Minimum = 1
        Me.TrackBar3.Name = "TrackBar3"
        Me.TrackBar3.Size = New System.Drawing.Size(75, 45)
        Me.TrackBar3.TabIndex = 11
        Me.TrackBar3.TickFrequency = 10
        Me.TrackBar3.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TrackBar3.Value = 1
        '
        'TrackBar4
        '
        Me.TrackBar4.LargeChange = 1
        Me.TrackBar4.Location = New System.Drawing.Point(366, 196)
        Me.TrackBar4.Minimum = 1
        Me.TrackBar4.Name = "TrackBar4"
        Me.TrackBar4.Size = New System.Drawing.Size(75, 45)
        Me.TrackBar4.TabIndex = 12
        Me.TrackBar4.TickFrequency = 10
        Me.TrackBar4.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TrackBar4.Value = 1
        '
        'TrackBar5
        '
        Me.TrackBar5.LargeChange = 1
        Me.TrackBar5.Location = New System.Drawing.Point(447, 196)
        Me.TrackBar5.Minimum = 1
        Me.TrackBar5.Name = "TrackBar5"
        Me.TrackBar5.Size = New System.Drawing.Size(75, 45)
        Me.TrackBar5.TabIndex = 13
        Me.TrackBar5.TickFrequency = 10
        Me.TrackBar5.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TrackBar5.Value = 1
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(224, 230)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(55, 20)
        Me.TextBox2.TabIndex = 14
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(306, 230)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(54, 20)
        Me.TextBox3.TabIndex = 15
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(389, 230)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(52, 20)
        Me.TextBox4.TabIndex = 16
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(470, 230)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(52, 20)
        Me.TextBox5.TabIndex = 17
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(207, 78)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(105, 35)
        Me.Button5.TabIndex = 18
        Me.Button5.Text = "SoundfontTest"
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Visible = False
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(475, 78)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(105, 35)
        Me.Button7.TabIndex = 20
        Me.Button7.Text = "SoundfontTest Loop"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(532, 167)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(141, 23)
        Me.Button8.TabIndex = 21
        Me.Button8.Text = "Loop 82Hz = Tone E"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'selectDuration
        '
        Me.selectDuration.LargeChange = 10
        Me.selectDuration.Location = New System.Drawing.Point(202, 27)
        Me.selectDuration.Maximum = 1000
        Me.selectDuration.Minimum = 10
        Me.selectDuration.Name = "selectDuration"
        Me.selectDuration.Size = New System.Drawing.Size(130, 45)
        Me.selectDuration.SmallChange = 10
        Me.selectDuration.TabIndex = 22
        Me.selectDuration.TickFrequency = 10
        Me.selectDuration.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.selectDuration.Value = 10
        '
        'frequenzTrackbar
        '
        Me.frequenzTrackbar.LargeChange = 1
        Me.frequenzTrackbar.Location = New System.Drawing.Point(462, 27)
        Me.frequenzTrackbar.Maximum = 60
        Me.frequenzTrackbar.Minimum = 20
        Me.frequenzTrackbar.Name = "frequenzTrackbar"
        Me.frequenzTrackbar.Size = New System.Drawing.Size(118, 45)
        Me.frequenzTrackbar.TabIndex = 23
        Me.frequenzTrackbar.TabStop = False
        Me.frequenzTrackbar.TickFrequency = 10
        Me.frequenzTrackbar.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.frequenzTrackbar.Value = 20
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(86, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 13)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Duration of tone in ms"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(395, 41)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "freq / Tone"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtDuration)
        Me.GroupBox1.Controls.Add(Me.Button5)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtInt)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Button7)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtTotalTime)
        Me.GroupBox1.Controls.Add(Me.frequenzTrackbar)
        Me.GroupBox1.Controls.Add(Me.SelectTime)
        Me.GroupBox1.Controls.Add(Me.selectDuration)
        Me.GroupBox1.Location = New System.Drawing.Point(78, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(675, 129)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Soundfont Test"
        '
        'txtDuration
        '
        Me.txtDuration.Location = New System.Drawing.Point(338, 38)
        Me.txtDuration.Name = "txtDuration"
        Me.txtDuration.Size = New System.Drawing.Size(35, 20)
        Me.txtDuration.TabIndex = 31
        '
        'txtInt
        '
        Me.txtInt.Location = New System.Drawing.Point(586, 38)
        Me.txtInt.Name = "txtInt"
        Me.txtInt.Size = New System.Drawing.Size(26, 20)
        Me.txtInt.TabIndex = 30
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(5, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 13)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "Total play time:"
        '
        'txtTotalTime
        '
        Me.txtTotalTime.Location = New System.Drawing.Point(13, 41)
        Me.txtTotalTime.Name = "txtTotalTime"
        Me.txtTotalTime.Size = New System.Drawing.Size(45, 20)
        Me.txtTotalTime.TabIndex = 29
        '
        'SelectTime
        '
        Me.SelectTime.LargeChange = 1
        Me.SelectTime.Location = New System.Drawing.Point(13, 61)
        Me.SelectTime.Minimum = 1
        Me.SelectTime.Name = "SelectTime"
        Me.SelectTime.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.SelectTime.Size = New System.Drawing.Size(45, 62)
        Me.SelectTime.TabIndex = 28
        Me.SelectTime.TickFrequency = 10
        Me.SelectTime.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.SelectTime.Value = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(78, 147)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(675, 112)
        Me.GroupBox2.TabIndex = 27
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "No realtime multiple stream - only for demonstration - Cracks!!!"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(765, 262)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TrackBar5)
        Me.Controls.Add(Me.TrackBar4)
        Me.Controls.Add(Me.TrackBar3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TrackBar2)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "Form1"
        Me.Text = "Form1"
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.selectDuration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.frequenzTrackbar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.SelectTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TrackBar3 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar4 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar5 As System.Windows.Forms.TrackBar
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents selectDuration As System.Windows.Forms.TrackBar
    Friend WithEvents frequenzTrackbar As System.Windows.Forms.TrackBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtTotalTime As System.Windows.Forms.TextBox
    Friend WithEvents SelectTime As System.Windows.Forms.TrackBar
    Friend WithEvents txtInt As System.Windows.Forms.TextBox
    Friend WithEvents txtDuration As System.Windows.Forms.TextBox

End Class

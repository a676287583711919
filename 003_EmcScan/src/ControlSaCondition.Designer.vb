<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlSaCondition
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides Dispose to clean up the component list.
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

    'Required by the Windows Form Designer.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cbModel = New System.Windows.Forms.ComboBox()
        Me.tbAddress = New System.Windows.Forms.TextBox()
        Me.CheckCenterSpan = New System.Windows.Forms.CheckBox()
        Me.lblStart = New System.Windows.Forms.Label()
        Me.NumericStart = New System.Windows.Forms.TextBox()
        Me.lblStop = New System.Windows.Forms.Label()
        Me.numericStop = New System.Windows.Forms.TextBox()
        Me.lblRef = New System.Windows.Forms.Label()
        Me.NumericRefLevel = New System.Windows.Forms.NumericUpDown()
        Me.lblAtt = New System.Windows.Forms.Label()
        Me.NumericAtt = New System.Windows.Forms.NumericUpDown()
        Me.CheckAtt = New System.Windows.Forms.CheckBox()
        Me.lblRbw = New System.Windows.Forms.Label()
        Me.cbRbw = New System.Windows.Forms.ComboBox()
        Me.CheckRbw = New System.Windows.Forms.CheckBox()
        Me.lblVbw = New System.Windows.Forms.Label()
        Me.cbVbw = New System.Windows.Forms.ComboBox()
        Me.CheckVbw = New System.Windows.Forms.CheckBox()
        Me.lblSweepTime = New System.Windows.Forms.Label()
        Me.NumericSweepTime = New System.Windows.Forms.NumericUpDown()
        Me.CheckSweepTime = New System.Windows.Forms.CheckBox()
        Me.lblSweepCount = New System.Windows.Forms.Label()
        Me.NumericSweepCount = New System.Windows.Forms.NumericUpDown()
        Me.lblTracePoints = New System.Windows.Forms.Label()
        Me.NumericTracePoints = New System.Windows.Forms.ComboBox()
        Me.lblTrace = New System.Windows.Forms.Label()
        CType(Me.NumericRefLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericAtt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericSweepTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericSweepCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbModel
        '
        Me.cbModel.Location = New System.Drawing.Point(66, 0)
        Me.cbModel.Name = "cbModel"
        Me.cbModel.Size = New System.Drawing.Size(90, 19)
        Me.cbModel.Visible = False
        Me.cbModel.TabIndex = 0
        '
        'tbAddress
        '
        Me.tbAddress.Location = New System.Drawing.Point(66, 0)
        Me.tbAddress.Name = "tbAddress"
        Me.tbAddress.Size = New System.Drawing.Size(90, 19)
        Me.tbAddress.Visible = False
        Me.tbAddress.TabIndex = 1
        '
        'CheckCenterSpan
        '
        Me.CheckCenterSpan.AutoSize = True
        Me.CheckCenterSpan.Location = New System.Drawing.Point(66, 4)
        Me.CheckCenterSpan.TabIndex = 2
        Me.CheckCenterSpan.Text = "Center / Span"
        '
        'lblStart
        '
        Me.lblStart.AutoSize = True
        Me.lblStart.Location = New System.Drawing.Point(3, 27)
        Me.lblStart.Text = "Start"
        '
        'NumericStart
        '
        Me.NumericStart.Location = New System.Drawing.Point(66, 24)
        Me.NumericStart.Name = "NumericStart"
        Me.NumericStart.Size = New System.Drawing.Size(90, 19)
        Me.NumericStart.TabIndex = 4
        '
        'lblStop
        '
        Me.lblStop.AutoSize = True
        Me.lblStop.Location = New System.Drawing.Point(3, 51)
        Me.lblStop.Text = "Stop"
        '
        'numericStop
        '
        Me.numericStop.Location = New System.Drawing.Point(66, 48)
        Me.numericStop.Name = "numericStop"
        Me.numericStop.Size = New System.Drawing.Size(90, 19)
        Me.numericStop.TabIndex = 6
        '
        'lblRef
        '
        Me.lblRef.AutoSize = True
        Me.lblRef.Location = New System.Drawing.Point(3, 75)
        Me.lblRef.Text = "Ref Level"
        '
        'NumericRefLevel
        '
        Me.NumericRefLevel.Location = New System.Drawing.Point(66, 72)
        Me.NumericRefLevel.Name = "NumericRefLevel"
        Me.NumericRefLevel.Size = New System.Drawing.Size(90, 19)
        Me.NumericRefLevel.TabIndex = 8
        '
        'lblAtt
        '
        Me.lblAtt.AutoSize = True
        Me.lblAtt.Location = New System.Drawing.Point(3, 99)
        Me.lblAtt.Text = "ATT"
        '
        'NumericAtt
        '
        Me.NumericAtt.Location = New System.Drawing.Point(66, 96)
        Me.NumericAtt.Name = "NumericAtt"
        Me.NumericAtt.Size = New System.Drawing.Size(90, 19)
        Me.NumericAtt.TabIndex = 10
        '
        'CheckAtt
        '
        Me.CheckAtt.AutoSize = True
        Me.CheckAtt.Location = New System.Drawing.Point(158, 97)
        Me.CheckAtt.TabIndex = 11
        Me.CheckAtt.Text = "Auto"
        '
        'lblRbw
        '
        Me.lblRbw.AutoSize = True
        Me.lblRbw.Location = New System.Drawing.Point(3, 123)
        Me.lblRbw.Text = "RBW"
        '
        'cbRbw
        '
        Me.cbRbw.FormattingEnabled = True
        Me.cbRbw.Location = New System.Drawing.Point(66, 120)
        Me.cbRbw.Name = "cbRbw"
        Me.cbRbw.Size = New System.Drawing.Size(90, 19)
        Me.cbRbw.TabIndex = 13
        '
        'CheckRbw
        '
        Me.CheckRbw.AutoSize = True
        Me.CheckRbw.Location = New System.Drawing.Point(158, 121)
        Me.CheckRbw.TabIndex = 14
        Me.CheckRbw.Text = "Auto"
        '
        'lblVbw
        '
        Me.lblVbw.AutoSize = True
        Me.lblVbw.Location = New System.Drawing.Point(3, 147)
        Me.lblVbw.Text = "VBW"
        '
        'cbVbw
        '
        Me.cbVbw.FormattingEnabled = True
        Me.cbVbw.Location = New System.Drawing.Point(66, 144)
        Me.cbVbw.Name = "cbVbw"
        Me.cbVbw.Size = New System.Drawing.Size(90, 19)
        Me.cbVbw.TabIndex = 16
        '
        'CheckVbw
        '
        Me.CheckVbw.AutoSize = True
        Me.CheckVbw.Location = New System.Drawing.Point(158, 145)
        Me.CheckVbw.TabIndex = 17
        Me.CheckVbw.Text = "Auto"
        '
        'lblSweepTime
        '
        Me.lblSweepTime.AutoSize = True
        Me.lblSweepTime.Location = New System.Drawing.Point(3, 171)
        Me.lblSweepTime.Text = "SWT"
        '
        'NumericSweepTime
        '
        Me.NumericSweepTime.Location = New System.Drawing.Point(66, 168)
        Me.NumericSweepTime.Name = "NumericSweepTime"
        Me.NumericSweepTime.Size = New System.Drawing.Size(90, 19)
        Me.NumericSweepTime.TabIndex = 19
        '
        'CheckSweepTime
        '
        Me.CheckSweepTime.AutoSize = True
        Me.CheckSweepTime.Location = New System.Drawing.Point(158, 169)
        Me.CheckSweepTime.TabIndex = 20
        Me.CheckSweepTime.Text = "Auto"
        '
        'lblSweepCount
        '
        Me.lblSweepCount.AutoSize = True
        Me.lblSweepCount.Location = New System.Drawing.Point(3, 195)
        Me.lblSweepCount.Text = "Count"
        '
        'NumericSweepCount
        '
        Me.NumericSweepCount.Location = New System.Drawing.Point(66, 192)
        Me.NumericSweepCount.Name = "NumericSweepCount"
        Me.NumericSweepCount.Size = New System.Drawing.Size(90, 19)
        Me.NumericSweepCount.TabIndex = 22
        '
        'lblTracePoints
        '
        Me.lblTracePoints.AutoSize = True
        Me.lblTracePoints.Location = New System.Drawing.Point(3, 219)
        Me.lblTracePoints.Text = "Points"
        '
        'NumericTracePoints
        '
        Me.NumericTracePoints.FormattingEnabled = True
        Me.NumericTracePoints.Location = New System.Drawing.Point(66, 216)
        Me.NumericTracePoints.Name = "NumericTracePoints"
        Me.NumericTracePoints.Size = New System.Drawing.Size(90, 19)
        Me.NumericTracePoints.TabIndex = 24
        '
        'lblTrace
        '
        Me.lblTrace.AutoSize = True
        Me.lblTrace.Location = New System.Drawing.Point(30, 243)
        Me.lblTrace.Text = "Detector       Trace Mode"
        '
        'ControlSaCondition
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.lblTrace)
        Me.Controls.Add(Me.NumericTracePoints)
        Me.Controls.Add(Me.lblTracePoints)
        Me.Controls.Add(Me.NumericSweepCount)
        Me.Controls.Add(Me.lblSweepCount)
        Me.Controls.Add(Me.CheckSweepTime)
        Me.Controls.Add(Me.NumericSweepTime)
        Me.Controls.Add(Me.lblSweepTime)
        Me.Controls.Add(Me.CheckVbw)
        Me.Controls.Add(Me.cbVbw)
        Me.Controls.Add(Me.lblVbw)
        Me.Controls.Add(Me.CheckRbw)
        Me.Controls.Add(Me.cbRbw)
        Me.Controls.Add(Me.lblRbw)
        Me.Controls.Add(Me.CheckAtt)
        Me.Controls.Add(Me.NumericAtt)
        Me.Controls.Add(Me.lblAtt)
        Me.Controls.Add(Me.NumericRefLevel)
        Me.Controls.Add(Me.lblRef)
        Me.Controls.Add(Me.numericStop)
        Me.Controls.Add(Me.lblStop)
        Me.Controls.Add(Me.NumericStart)
        Me.Controls.Add(Me.lblStart)
        Me.Controls.Add(Me.CheckCenterSpan)
        Me.Controls.Add(Me.tbAddress)
        Me.Controls.Add(Me.cbModel)
        Me.Name = "ControlSaCondition"
        Me.Size = New System.Drawing.Size(200, 286)
        CType(Me.NumericRefLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericAtt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericSweepTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericSweepCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbModel As System.Windows.Forms.ComboBox
    Friend WithEvents tbAddress As System.Windows.Forms.TextBox
    Friend WithEvents CheckCenterSpan As System.Windows.Forms.CheckBox
    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents NumericStart As System.Windows.Forms.TextBox
    Friend WithEvents lblStop As System.Windows.Forms.Label
    Friend WithEvents numericStop As System.Windows.Forms.TextBox
    Friend WithEvents lblRef As System.Windows.Forms.Label
    Friend WithEvents NumericRefLevel As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAtt As System.Windows.Forms.Label
    Friend WithEvents NumericAtt As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckAtt As System.Windows.Forms.CheckBox
    Friend WithEvents lblRbw As System.Windows.Forms.Label
    Friend WithEvents cbRbw As System.Windows.Forms.ComboBox
    Friend WithEvents CheckRbw As System.Windows.Forms.CheckBox
    Friend WithEvents lblVbw As System.Windows.Forms.Label
    Friend WithEvents cbVbw As System.Windows.Forms.ComboBox
    Friend WithEvents CheckVbw As System.Windows.Forms.CheckBox
    Friend WithEvents lblSweepTime As System.Windows.Forms.Label
    Friend WithEvents NumericSweepTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckSweepTime As System.Windows.Forms.CheckBox
    Friend WithEvents lblSweepCount As System.Windows.Forms.Label
    Friend WithEvents NumericSweepCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblTracePoints As System.Windows.Forms.Label
    Friend WithEvents NumericTracePoints As System.Windows.Forms.ComboBox
    Friend WithEvents lblTrace As System.Windows.Forms.Label

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlSaCondFreq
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
        Me.lblStart = New System.Windows.Forms.Label()
        Me.tbStart = New System.Windows.Forms.TextBox()
        Me.lblStartUnit = New System.Windows.Forms.Label()
        Me.lblStop = New System.Windows.Forms.Label()
        Me.tbStop = New System.Windows.Forms.TextBox()
        Me.lblStopUnit = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblStart
        '
        Me.lblStart.AutoSize = True
        Me.lblStart.Location = New System.Drawing.Point(10, 24)
        Me.lblStart.Text = "Start"
        '
        'tbStart
        '
        Me.tbStart.Location = New System.Drawing.Point(52, 21)
        Me.tbStart.Name = "tbStart"
        Me.tbStart.Size = New System.Drawing.Size(96, 19)
        Me.tbStart.TabIndex = 0
        '
        'lblStartUnit
        '
        Me.lblStartUnit.AutoSize = True
        Me.lblStartUnit.Location = New System.Drawing.Point(152, 24)
        '
        'lblStop
        '
        Me.lblStop.AutoSize = True
        Me.lblStop.Location = New System.Drawing.Point(10, 60)
        Me.lblStop.Text = "Stop"
        '
        'tbStop
        '
        Me.tbStop.Location = New System.Drawing.Point(52, 57)
        Me.tbStop.Name = "tbStop"
        Me.tbStop.Size = New System.Drawing.Size(96, 19)
        Me.tbStop.TabIndex = 1
        '
        'lblStopUnit
        '
        Me.lblStopUnit.AutoSize = True
        Me.lblStopUnit.Location = New System.Drawing.Point(152, 60)
        '
        'ControlSaCondFreq
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.lblStopUnit)
        Me.Controls.Add(Me.tbStop)
        Me.Controls.Add(Me.lblStop)
        Me.Controls.Add(Me.lblStartUnit)
        Me.Controls.Add(Me.tbStart)
        Me.Controls.Add(Me.lblStart)
        Me.Name = "ControlSaCondFreq"
        Me.Size = New System.Drawing.Size(207, 112)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents tbStart As System.Windows.Forms.TextBox
    Friend WithEvents lblStartUnit As System.Windows.Forms.Label
    Friend WithEvents lblStop As System.Windows.Forms.Label
    Friend WithEvents tbStop As System.Windows.Forms.TextBox
    Friend WithEvents lblStopUnit As System.Windows.Forms.Label

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSaParam
    Inherits System.Windows.Forms.Form

    'Form overrides Dispose to clean up the component list.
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
        Me.ControlSaCondition1 = New EmcScan.ControlSaCondition()
        Me.ChkLevel = New System.Windows.Forms.CheckBox()
        Me.TbMeasPoint = New System.Windows.Forms.TextBox()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ControlSaCondition1
        '
        Me.ControlSaCondition1.Location = New System.Drawing.Point(8, 8)
        Me.ControlSaCondition1.Name = "ControlSaCondition1"
        Me.ControlSaCondition1.TabIndex = 0
        '
        'ChkLevel
        '
        Me.ChkLevel.AutoSize = True
        Me.ChkLevel.Location = New System.Drawing.Point(216, 12)
        Me.ChkLevel.Name = "ChkLevel"
        Me.ChkLevel.TabIndex = 1
        Me.ChkLevel.Text = "Level at (MHz)"
        '
        'TbMeasPoint
        '
        Me.TbMeasPoint.Location = New System.Drawing.Point(216, 34)
        Me.TbMeasPoint.Name = "TbMeasPoint"
        Me.TbMeasPoint.Size = New System.Drawing.Size(90, 19)
        Me.TbMeasPoint.TabIndex = 2
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(216, 80)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 3
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(216, 110)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancel.TabIndex = 4
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'FormSaParam
        '
        Me.AcceptButton = Me.BtnOK
        Me.CancelButton = Me.BtnCancel
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(316, 420)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SA Condition"
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.TbMeasPoint)
        Me.Controls.Add(Me.ChkLevel)
        Me.Controls.Add(Me.ControlSaCondition1)
        Me.Name = "FormSaParam"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ControlSaCondition1 As EmcScan.ControlSaCondition
    Friend WithEvents ChkLevel As System.Windows.Forms.CheckBox
    Friend WithEvents TbMeasPoint As System.Windows.Forms.TextBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSaAddress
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CbSelectSA = New System.Windows.Forms.ComboBox()
        Me.ControlSaAddress1 = New EmcScan.ControlSaAddress()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Text = "Model"
        '
        'CbSelectSA
        '
        Me.CbSelectSA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbSelectSA.FormattingEnabled = True
        Me.CbSelectSA.Location = New System.Drawing.Point(56, 12)
        Me.CbSelectSA.Name = "CbSelectSA"
        Me.CbSelectSA.Size = New System.Drawing.Size(137, 20)
        Me.CbSelectSA.TabIndex = 0
        '
        'ControlSaAddress1
        '
        Me.ControlSaAddress1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ControlSaAddress1.Location = New System.Drawing.Point(12, 40)
        Me.ControlSaAddress1.Name = "ControlSaAddress1"
        Me.ControlSaAddress1.TabIndex = 1
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(12, 238)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 2
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(118, 238)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancel.TabIndex = 3
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'FormSaAddress
        '
        Me.AcceptButton = Me.BtnOK
        Me.CancelButton = Me.BtnCancel
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(205, 272)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SA Select"
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.ControlSaAddress1)
        Me.Controls.Add(Me.CbSelectSA)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FormSaAddress"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CbSelectSA As System.Windows.Forms.ComboBox
    Friend WithEvents ControlSaAddress1 As EmcScan.ControlSaAddress
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button

End Class

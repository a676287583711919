<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlSaAddress
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RbLan = New System.Windows.Forms.RadioButton()
        Me.RbGpib = New System.Windows.Forms.RadioButton()
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.TbLanAddr = New System.Windows.Forms.TextBox()
        Me.LabelExample = New System.Windows.Forms.Label()
        Me.numGpibAddr = New System.Windows.Forms.NumericUpDown()
        Me.gpboxGPIB = New System.Windows.Forms.GroupBox()
        Me.gpboxLan = New System.Windows.Forms.GroupBox()
        Me.CbSocket = New System.Windows.Forms.CheckBox()
        Me.lblSocketPort = New System.Windows.Forms.Label()
        Me.TbSocketPort = New System.Windows.Forms.TextBox()
        Me.lblIpAddr = New System.Windows.Forms.Label()
        Me.gpboxUSB = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tbSerialNo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbProductID = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbVenderID = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.RbUSB = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CbTermChar = New System.Windows.Forms.ComboBox()
        CType(Me.numGpibAddr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpboxGPIB.SuspendLayout()
        Me.gpboxLan.SuspendLayout()
        Me.gpboxUSB.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'RbLan
        '
        Me.RbLan.AutoSize = True
        Me.RbLan.Location = New System.Drawing.Point(61, 18)
        Me.RbLan.Name = "RbLan"
        Me.RbLan.Size = New System.Drawing.Size(45, 16)
        Me.RbLan.TabIndex = 1
        Me.RbLan.Text = "LAN"
        Me.RbLan.UseVisualStyleBackColor = True
        '
        'RbGpib
        '
        Me.RbGpib.AutoSize = True
        Me.RbGpib.Location = New System.Drawing.Point(8, 18)
        Me.RbGpib.Name = "RbGpib"
        Me.RbGpib.Size = New System.Drawing.Size(49, 16)
        Me.RbGpib.TabIndex = 0
        Me.RbGpib.Text = "GPIB"
        Me.RbGpib.UseVisualStyleBackColor = True
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.Location = New System.Drawing.Point(6, 31)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(47, 12)
        Me.lblAddress.TabIndex = 3
        Me.lblAddress.Text = "Address"
        '
        'TbLanAddr
        '
        Me.TbLanAddr.Location = New System.Drawing.Point(59, 16)
        Me.TbLanAddr.Name = "TbLanAddr"
        Me.TbLanAddr.Size = New System.Drawing.Size(88, 19)
        Me.TbLanAddr.TabIndex = 4
        Me.TbLanAddr.Text = "192.168.1.30"
        '
        'LabelExample
        '
        Me.LabelExample.AutoSize = True
        Me.LabelExample.Location = New System.Drawing.Point(62, 37)
        Me.LabelExample.Name = "LabelExample"
        Me.LabelExample.Size = New System.Drawing.Size(92, 12)
        Me.LabelExample.TabIndex = 5
        Me.LabelExample.Text = "(Ex. 192.168.1.30)"
        '
        'numGpibAddr
        '
        Me.numGpibAddr.Location = New System.Drawing.Point(59, 29)
        Me.numGpibAddr.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.numGpibAddr.Name = "numGpibAddr"
        Me.numGpibAddr.Size = New System.Drawing.Size(49, 19)
        Me.numGpibAddr.TabIndex = 6
        Me.numGpibAddr.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'gpboxGPIB
        '
        Me.gpboxGPIB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpboxGPIB.Controls.Add(Me.lblAddress)
        Me.gpboxGPIB.Controls.Add(Me.numGpibAddr)
        Me.gpboxGPIB.Location = New System.Drawing.Point(8, 50)
        Me.gpboxGPIB.Name = "gpboxGPIB"
        Me.gpboxGPIB.Size = New System.Drawing.Size(162, 107)
        Me.gpboxGPIB.TabIndex = 7
        Me.gpboxGPIB.TabStop = False
        Me.gpboxGPIB.Text = "GP-IB"
        Me.gpboxGPIB.Visible = False
        '
        'gpboxLan
        '
        Me.gpboxLan.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpboxLan.Controls.Add(Me.CbSocket)
        Me.gpboxLan.Controls.Add(Me.lblSocketPort)
        Me.gpboxLan.Controls.Add(Me.TbSocketPort)
        Me.gpboxLan.Controls.Add(Me.lblIpAddr)
        Me.gpboxLan.Controls.Add(Me.TbLanAddr)
        Me.gpboxLan.Controls.Add(Me.LabelExample)
        Me.gpboxLan.Location = New System.Drawing.Point(8, 50)
        Me.gpboxLan.Name = "gpboxLan"
        Me.gpboxLan.Size = New System.Drawing.Size(162, 107)
        Me.gpboxLan.TabIndex = 8
        Me.gpboxLan.TabStop = False
        Me.gpboxLan.Text = "LAN"
        Me.gpboxLan.Visible = False
        '
        'CbSocket
        '
        Me.CbSocket.AutoSize = True
        Me.CbSocket.Location = New System.Drawing.Point(8, 52)
        Me.CbSocket.Name = "CbSocket"
        Me.CbSocket.Size = New System.Drawing.Size(59, 16)
        Me.CbSocket.TabIndex = 8
        Me.CbSocket.Text = "Socket"
        Me.CbSocket.UseVisualStyleBackColor = True
        '
        'lblSocketPort
        '
        Me.lblSocketPort.AutoSize = True
        Me.lblSocketPort.Enabled = False
        Me.lblSocketPort.Location = New System.Drawing.Point(43, 71)
        Me.lblSocketPort.Name = "lblSocketPort"
        Me.lblSocketPort.Size = New System.Drawing.Size(42, 12)
        Me.lblSocketPort.TabIndex = 7
        Me.lblSocketPort.Text = "PortNo."
        '
        'TbSocketPort
        '
        Me.TbSocketPort.Enabled = False
        Me.TbSocketPort.Location = New System.Drawing.Point(91, 68)
        Me.TbSocketPort.Name = "TbSocketPort"
        Me.TbSocketPort.Size = New System.Drawing.Size(40, 19)
        Me.TbSocketPort.TabIndex = 6
        Me.TbSocketPort.Text = "5025"
        '
        'lblIpAddr
        '
        Me.lblIpAddr.AutoSize = True
        Me.lblIpAddr.Location = New System.Drawing.Point(6, 19)
        Me.lblIpAddr.Name = "lblIpAddr"
        Me.lblIpAddr.Size = New System.Drawing.Size(47, 12)
        Me.lblIpAddr.TabIndex = 4
        Me.lblIpAddr.Text = "Address"
        '
        'gpboxUSB
        '
        Me.gpboxUSB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpboxUSB.Controls.Add(Me.Label5)
        Me.gpboxUSB.Controls.Add(Me.Label3)
        Me.gpboxUSB.Controls.Add(Me.tbSerialNo)
        Me.gpboxUSB.Controls.Add(Me.Label2)
        Me.gpboxUSB.Controls.Add(Me.tbProductID)
        Me.gpboxUSB.Controls.Add(Me.Label1)
        Me.gpboxUSB.Controls.Add(Me.tbVenderID)
        Me.gpboxUSB.Controls.Add(Me.Label4)
        Me.gpboxUSB.Location = New System.Drawing.Point(8, 50)
        Me.gpboxUSB.Name = "gpboxUSB"
        Me.gpboxUSB.Size = New System.Drawing.Size(162, 107)
        Me.gpboxUSB.TabIndex = 1
        Me.gpboxUSB.TabStop = False
        Me.gpboxUSB.Text = "USB"
        Me.gpboxUSB.Visible = False
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(125, 50)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 12)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "(HEX)"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 31)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Serial   Number"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbSerialNo
        '
        Me.tbSerialNo.Location = New System.Drawing.Point(70, 74)
        Me.tbSerialNo.Name = "tbSerialNo"
        Me.tbSerialNo.Size = New System.Drawing.Size(78, 19)
        Me.tbSerialNo.TabIndex = 2
        Me.tbSerialNo.Text = "0123456789"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Product ID"
        '
        'tbProductID
        '
        Me.tbProductID.Location = New System.Drawing.Point(70, 43)
        Me.tbProductID.Name = "tbProductID"
        Me.tbProductID.Size = New System.Drawing.Size(55, 19)
        Me.tbProductID.TabIndex = 1
        Me.tbProductID.Text = "0x0000"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Vendor ID"
        '
        'tbVenderID
        '
        Me.tbVenderID.Location = New System.Drawing.Point(70, 18)
        Me.tbVenderID.Name = "tbVenderID"
        Me.tbVenderID.Size = New System.Drawing.Size(55, 19)
        Me.tbVenderID.TabIndex = 0
        Me.tbVenderID.Text = "0x0000"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(125, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 12)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "(HEX)"
        '
        'RbUSB
        '
        Me.RbUSB.AutoSize = True
        Me.RbUSB.Location = New System.Drawing.Point(110, 18)
        Me.RbUSB.Name = "RbUSB"
        Me.RbUSB.Size = New System.Drawing.Size(46, 16)
        Me.RbUSB.TabIndex = 2
        Me.RbUSB.Text = "USB"
        Me.RbUSB.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.RbLan)
        Me.GroupBox2.Controls.Add(Me.RbUSB)
        Me.GroupBox2.Controls.Add(Me.RbGpib)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(163, 40)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Interface Type"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 164)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 12)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Terminater"
        '
        'CbTermChar
        '
        Me.CbTermChar.FormattingEnabled = True
        Me.CbTermChar.Items.AddRange(New Object() {"", "\n", "\r"})
        Me.CbTermChar.Location = New System.Drawing.Point(85, 161)
        Me.CbTermChar.Name = "CbTermChar"
        Me.CbTermChar.Size = New System.Drawing.Size(54, 20)
        Me.CbTermChar.TabIndex = 10
        '
        'ControlSaAddress
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.CbTermChar)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.gpboxLan)
        Me.Controls.Add(Me.gpboxGPIB)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.gpboxUSB)
        Me.MaximumSize = New System.Drawing.Size(181, 188)
        Me.MinimumSize = New System.Drawing.Size(181, 188)
        Me.Name = "ControlSaAddress"
        Me.Size = New System.Drawing.Size(179, 186)
        CType(Me.numGpibAddr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpboxGPIB.ResumeLayout(False)
        Me.gpboxGPIB.PerformLayout()
        Me.gpboxLan.ResumeLayout(False)
        Me.gpboxLan.PerformLayout()
        Me.gpboxUSB.ResumeLayout(False)
        Me.gpboxUSB.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RbLan As System.Windows.Forms.RadioButton
    Friend WithEvents RbGpib As System.Windows.Forms.RadioButton
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents TbLanAddr As System.Windows.Forms.TextBox
    Friend WithEvents LabelExample As System.Windows.Forms.Label
    Friend WithEvents numGpibAddr As System.Windows.Forms.NumericUpDown
    Friend WithEvents gpboxGPIB As System.Windows.Forms.GroupBox
    Friend WithEvents gpboxLan As System.Windows.Forms.GroupBox
    Friend WithEvents lblIpAddr As System.Windows.Forms.Label
    Friend WithEvents gpboxUSB As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbSerialNo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbProductID As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbVenderID As System.Windows.Forms.TextBox
    Friend WithEvents RbUSB As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CbSocket As System.Windows.Forms.CheckBox
    Friend WithEvents lblSocketPort As System.Windows.Forms.Label
    Friend WithEvents TbSocketPort As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CbTermChar As System.Windows.Forms.ComboBox

End Class

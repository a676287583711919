''' <summary>
''' A user control that edits how one instrument is reached: its interface (GPIB, LAN or USB),
''' address and terminator. Setting SaDef enables only the radio buttons whose flags are set in the
''' definition. Setting SaCond keeps the caller's object and loads it into the controls through
''' SetCond. Reading SaCond writes the controls back into that same object through GetCond. The
''' address is one string: a GPIB number, "ip" or "ip,port" for LAN, and "vendor::product::serial"
''' for USB.
''' </summary>
Public Class ControlSaAddress
    Private SaDefine As ClassSaDefine
    Private SaParameter As ClassSaParameter
    Private Sub ControlSaAddress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' All three group boxes start hidden, and checking this button raises the handler that
        ' shows the GPIB box. A LAN or USB condition set before the first showing stays.
        If Not RbLan.Checked AndAlso Not RbUSB.Checked Then RbGpib.Checked = True
    End Sub
    ''' <summary>
    ''' Interface, address and terminator of the condition.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SaCond() As ClassSaParameter
        Get
            ' Each read copies the controls into the held object, so a read can pop up a message
            ' box. The object is returned whether or not the checks pass; after a failed check its
            ' Addr is empty.
            If Not IsNothing(SaParameter) Then
                GetCond()
                Return SaParameter
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As ClassSaParameter)
            ' The caller's instance is kept, not a copy, so later reads of SaCond write into that
            ' same object.
            SaParameter = Value
            If Not IsNothing(Value) Then
                SaParameter.SaName = Value.SaName
                SaParameter.InterfaceType = Value.InterfaceType
                SaParameter.Addr = Value.Addr
                SetCond()
            End If
        End Set
    End Property
    ''' <summary>
    ''' The model's definition; it decides which interfaces can be chosen.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property SaDef() As ClassSaDefine
        Get
            Return SaDefine
        End Get
        Set(ByVal value As ClassSaDefine)
            SaDefine = value
            If Not IsNothing(value) Then
                SetDefine()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Setting Condition Interface type and address
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetCond()
        ' Any step that throws is skipped and the rest still run. This covers a GPIB address
        ' outside the numeric box's range and a USB address with too few parts.
        On Error Resume Next
        If SaParameter.InterfaceType = "GPIB" Then
            RbGpib.Checked = True
            numGpibAddr.Value = SaParameter.Addr
        ElseIf SaParameter.InterfaceType = "LAN" Then
            RbLan.Checked = True
            Dim Val() As String = SaParameter.Addr.Split(",")
            TbLanAddr.Text = Val(0)
            If Val.Count = 1 Then
                CbSocket.Checked = False
                lblSocketPort.Enabled = False
                TbSocketPort.Enabled = False
            Else
                CbSocket.Checked = True
                lblSocketPort.Enabled = True
                TbSocketPort.Enabled = True
                TbSocketPort.Text = Val(1)
            End If
        ElseIf SaParameter.InterfaceType = "USB" Then
            RbUSB.Checked = True
            ' Splitting "V::P::S" on a single colon gives {"V","","P","","S"}, so the parts sit at
            ' indexes 0, 2 and 4.
            Dim val() As String = SaParameter.Addr.Split(":")
            tbVenderID.Text = val(0)
            tbProductID.Text = val(2)
            tbSerialNo.Text = val(4)
        End If
        CbTermChar.Text = SaParameter.TermChar

        ' Checking a radio button that is already checked raises no CheckedChanged event. This
        ' call syncs the group boxes anyway.
        RbLan_CheckedChanged(New Object(), New System.EventArgs())

    End Sub
    ''' <summary>
    ''' Getting Condition Interface type and address
    ''' </summary>
    ''' <returns>false : Error</returns>
    ''' <remarks></remarks>
    Private Function GetCond() As Boolean
        Dim ErrMsg As String = ""
        ' Clearing Addr first means a failed check leaves it empty rather than holding the
        ' previous address.
        SaParameter.Addr = ""
        If RbGpib.Checked Then
            SaParameter.InterfaceType = "GPIB"
            SaParameter.Addr = numGpibAddr.Value.ToString
        ElseIf RbLan.Checked Then
            SaParameter.InterfaceType = "LAN"
            If TbLanAddr.Text.Trim = "" Then
                ErrMsg = My.Resources.Message.AddressEmpty
            Else
                Dim val As String = TbLanAddr.Text.Trim
                Dim IPv4 As System.Net.IPAddress = Nothing
                ' Any text IPAddress.TryParse accepts passes here, IPv6 included.
                If Not System.Net.IPAddress.TryParse(val, IPv4) Then
                    ErrMsg = My.Resources.Message.AddressInvalid
                Else
                    If CbSocket.Checked = False Then
                        SaParameter.Addr = TbLanAddr.Text.Trim
                    Else
                        If (TbSocketPort.Text.Trim = "") Then
                            ErrMsg = My.Resources.Message.PortNoEmpty
                        Else
                            SaParameter.Addr = TbLanAddr.Text.Trim & "," & TbSocketPort.Text.Trim
                        End If
                    End If
                End If
            End If
        ElseIf RbUSB.Checked Then
            SaParameter.InterfaceType = "USB"
            If tbVenderID.Text.Trim = "" Then
                ErrMsg = My.Resources.Message.VendorEmpty
            ElseIf Not HexStrToIntTryParse(tbVenderID.Text.Trim) Then
                ErrMsg = My.Resources.Message.VendorInvalid
            ElseIf tbProductID.Text.Trim = "" Then
                ErrMsg = My.Resources.Message.ProductEmpty
            ElseIf Not HexStrToIntTryParse(tbProductID.Text.Trim) Then
                ErrMsg = My.Resources.Message.ProductInvalid
            ElseIf tbSerialNo.Text.Trim = "" Then
                ErrMsg = My.Resources.Message.SerialEmpty
            Else
                ' The "::" separators match the single-colon split in SetCond, which reads the
                ' parts back at indexes 0, 2 and 4.
                SaParameter.Addr = tbVenderID.Text.Trim & "::" & tbProductID.Text.Trim & _
                                       "::" & tbSerialNo.Text.Trim
            End If
        Else
            ErrMsg = My.Resources.Message.InterfaceUnselected
        End If

        ' The terminator is stored even when an address check fails.
        SaParameter.TermChar = CbTermChar.Text

        ' The branches above exclude each other, so at most one message is set and shown.
        If ErrMsg <> "" Then
            MsgBox(ErrMsg, MsgBoxStyle.OkOnly, "SA Condition")
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Set select define
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetDefine()
        If IsNothing(SaDefine) Then
            Return
        End If
        'inteface option
        If (SaDefine.Inteface And ClassSaDefine.InterfaceMode.GPIB) > 0 Then
            RbGpib.Enabled = True
        Else
            RbGpib.Enabled = False
        End If
        If (SaDefine.Inteface And ClassSaDefine.InterfaceMode.LAN) > 0 Then
            RbLan.Enabled = True
        Else
            RbLan.Enabled = False
        End If
        If (SaDefine.Inteface And ClassSaDefine.InterfaceMode.USB) > 0 Then
            RbUSB.Enabled = True
        Else
            RbUSB.Enabled = False
        End If



    End Sub
    ''' <summary>
    ''' Display Interface Option which is Designate.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RbLan_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbLan.CheckedChanged, RbGpib.CheckedChanged, RbUSB.CheckedChanged
        ' The first checked button decides which single box is visible. If none is checked,
        ' visibility is left unchanged.
        Select Case True
            Case RbGpib.Checked
                gpboxGPIB.Visible = True
                gpboxLan.Visible = False
                gpboxUSB.Visible = False
            Case RbLan.Checked
                gpboxGPIB.Visible = False
                gpboxLan.Visible = True
                gpboxUSB.Visible = False
            Case RbUSB.Checked
                gpboxGPIB.Visible = False
                gpboxLan.Visible = False
                gpboxUSB.Visible = True
        End Select


    End Sub
    Private Sub CbSocket_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbSocket.CheckedChanged
        ' The port label and box follow the socket check box. SetCond also sets them directly when
        ' it loads a LAN address.
        lblSocketPort.Enabled = CbSocket.Checked
        TbSocketPort.Enabled = CbSocket.Checked
    End Sub
    ''' <summary>
    ''' Check Hex,Dec
    ''' </summary>
    ''' <param name="parameter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function HexStrToIntTryParse(ByVal parameter As String) As Boolean
        ' Numeric text is parsed as decimal and "0x" text as hex, and it must fit in UInt16. For
        ' example, "0x1F" gives 31 and returns True. "70000" overflows and returns False. "1F" has
        ' no prefix and is not numeric, so it returns False.
        Try
            If Not IsNumeric(parameter) Then
                If Strings.Left(parameter, 2).ToUpper <> "0X" Then
                    Return False
                Else
                    Dim i As UInt16 = Convert.ToUInt16(parameter, 16)
                End If
            Else
                Dim i As UInt16 = Convert.ToUInt16(parameter, 10)
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
End Class

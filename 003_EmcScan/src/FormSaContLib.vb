' Drives one shared SA controller through a set of buttons and reports each result or exception
' message in the message box. An SA is picked in a selection dialog, and its definition and
' condition are copied into the frequency-condition control. Only after Open succeeds are the
' command buttons enabled, and Close turns them off again. Condition values move from the control
' into the controller before Setup or the parameter dialog, then back afterwards, so the screen
' shows what the controller holds. Main starts the application on the default form instance.
Partial Friend Class FormSaContLib
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Being Shared, this one controller serves every handler for the life of the process, and the
    ''' handlers read its fields back after the selection and parameter dialogs return OK.
    ''' </summary>
    Public Shared ContSA As New ClassControlSA(Logging.Level.Msg)

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub BtnSaSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSaSelect.Click
        ' The dialog is pre-filled only when a name is already shown, so an empty label never
        ' clears the dialog's current choice.
        If LabelSaName.Text <> String.Empty Then
            FormSaAddress.CbSelectSA.Text = LabelSaName.Text
        End If
        FormSaAddress.ShowDialog(Me)
        ' Cancelling leaves the label, the condition control and the Open button as they were;
        ' only OK copies the chosen definition and condition and allows Open.
        If FormSaAddress.DialogResult = Windows.Forms.DialogResult.OK Then
            LabelSaName.Text = ContSA.SaName
            ControlSaCondFreq1.SaDef = ContSA.SaDef
            ControlSaCondFreq1.SaCond = ContSA.SaCond
            BtnOpen.Enabled = True
        End If
    End Sub

    Private Sub BtnSetParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetParam.Click
        ' The dialog starts from the values on screen; on cancel the control keeps them unchanged.
        ContSA.SaCond = ControlSaCondFreq1.SaCond
        FormSaParam.ShowDialog()
        If FormSaParam.DialogResult = Windows.Forms.DialogResult.OK Then
            ControlSaCondFreq1.SaCond = ContSA.SaCond
        End If
    End Sub

    Private Sub BtnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEnd.Click
        Me.Close()
    End Sub

    Private Sub BtnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpen.Click

        Try
            ContSA.LogLevel = Logging.Level.Msg
            ContSA.LiveMode = True
            ' LocalMode is taken from the loaded definition's NoControl value, so an SA must have
            ' been selected before Open is pressed.
            ContSA.LocalMode = ContSA.SaDef.NoControl
            Debug.WriteLine(" >> Format Clicked. ")
            ' If Open throws, none of the button changes below run, so the command buttons stay
            ' disabled and Open stays enabled.
            ContSA.Open()
            BtnOpen.Enabled = False
            BtnInit.Enabled = True
            BtnSet.Enabled = True
            BtnGetPeak.Enabled = True
            BtnGetTrace.Enabled = True
            BtnClose.Enabled = True
            BtnStartSweep.Enabled = True

            tbMsg.AppendText("Open !" & ControlChars.CrLf)

        Catch ex As Exception
            tbMsg.AppendText("Open Error !" & ControlChars.CrLf)
            tbMsg.AppendText(ex.Message & ControlChars.CrLf)
        End Try


    End Sub

    Private Sub BtnInit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnInit.Click
        BtnInit.Enabled = False
        ' DoEvents lets the disabled button repaint before the blocking call; the button is
        ' re-enabled after the Try whether the call succeeded or failed, which keeps repeated
        ' clicks from queuing while it runs.
        System.Windows.Forms.Application.DoEvents()
        Try
            ContSA.Initialize()
            tbMsg.AppendText("Initialize !" & ControlChars.CrLf)
        Catch ex As Exception
            tbMsg.AppendText("Initialize Error !" & ControlChars.CrLf)
            tbMsg.AppendText(ex.Message & ControlChars.CrLf)
        End Try
        BtnInit.Enabled = True
    End Sub

    Private Sub BtnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSet.Click
        BtnSet.Enabled = False
        System.Windows.Forms.Application.DoEvents()
        Try
            ' Values are sent into the controller before Setup and read back after it, so any
            ' adjustment Setup makes to the condition appears on screen.
            ContSA.SaCond = ControlSaCondFreq1.SaCond
            ContSA.Setup()
            ControlSaCondFreq1.SaCond = ContSA.SaCond
            tbMsg.AppendText("Setup !" & ControlChars.CrLf)
        Catch ex As Exception
            tbMsg.AppendText("Setup Error !" & ControlChars.CrLf)
            tbMsg.AppendText(ex.Message & ControlChars.CrLf)
        End Try
        BtnSet.Enabled = True
    End Sub


    Private Sub BtnGetPeak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGetPeak.Click
        Dim Freq As Double
        Dim Lvl As Double

        BtnGetPeak.Enabled = False
        System.Windows.Forms.Application.DoEvents()
        Try
            ' MeasMode 0 or 1 searches the trace for its peak; any higher mode reads the level at
            ' the fixed FreqMeasPoint, scaled by one million, so a value of 30 is read at
            ' 30000000.
            If ContSA.SaCond.MeasMode < 2 Then
                ContSA.PeakSearch(Freq, Lvl, False)
            Else
                Freq = CDbl(ContSA.SaCond.FreqMeasPoint) * 1000000.0
                ContSA.ReadLevel(Freq, Lvl)
            End If
            tbMsg.AppendText("PeakSearch !" & ControlChars.CrLf)
            tbMsg.AppendText("   Freq = " & Freq.ToString & ControlChars.CrLf)
            tbMsg.AppendText("  Level = " & Lvl.ToString & ControlChars.CrLf)
        Catch ex As Exception
            tbMsg.AppendText("PeakSearch Error !" & ControlChars.CrLf)
            tbMsg.AppendText(ex.Message & ControlChars.CrLf)
        End Try
        BtnGetPeak.Enabled = True
    End Sub

    Private Sub BtnGetTrace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGetTrace.Click
        Dim sData As String = ""

        BtnGetTrace.Enabled = False
        System.Windows.Forms.Application.DoEvents()
        Try
            tbMsg.AppendText("GetTrace ")
            ' The trace text goes only to the debug output; the message box shows just whether the
            ' call succeeded.
            ContSA.GetTrace(sData)
            Debug.Print("Trace Data = " & sData)
            tbMsg.AppendText(" - OK!" & ControlChars.CrLf)
        Catch ex As Exception
            tbMsg.AppendText("GetTrace Error !" & ControlChars.CrLf)
            tbMsg.AppendText(ex.Message & ControlChars.CrLf)
        End Try
        BtnGetTrace.Enabled = True
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Try
            ' If Close throws, the buttons keep their open-state settings so Close can be tried
            ' again.
            ContSA.Close()
            BtnOpen.Enabled = True
            BtnInit.Enabled = False
            BtnSet.Enabled = False
            BtnGetPeak.Enabled = False
            BtnGetTrace.Enabled = False
            BtnClose.Enabled = False
            BtnStartSweep.Enabled = False

            tbMsg.AppendText("Close !" & ControlChars.CrLf)
        Catch ex As Exception
            tbMsg.AppendText("Close Error !" & ControlChars.CrLf)
            tbMsg.AppendText(ex.Message & ControlChars.CrLf)
        End Try
    End Sub

    Private Sub BtnStartSweep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStartSweep.Click
        BtnStartSweep.Enabled = False
        System.Windows.Forms.Application.DoEvents()
        Try
            ContSA.Sweep()
            tbMsg.AppendText("Sweep !" & ControlChars.CrLf)
        Catch ex As Exception
            tbMsg.AppendText("Sweep Error !" & ControlChars.CrLf)
            tbMsg.AppendText(ex.Message & ControlChars.CrLf)
        End Try
        BtnStartSweep.Enabled = True
    End Sub

    Private Sub BtnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnChange.Click
        ' The message tells the user that binary conversion is no longer needed. The text
        ' definition file should be renamed to the .sat extension and saved directly in the
        ' SaDefine folder, and choosing the SA again reloads it.
        MsgBox("バイナリーファイルへの変換は不要になりました" & vbCrLf & vbCrLf _
            & "作成したテキスト形式の定義ファイルの拡張子を .sat に変更し" & vbCrLf _
            & "直接 SaDefine フォルダに保存して下さい" & vbCrLf & vbCrLf _
            & "[SA選択]でSAを選択しなおす事で、定義ファイルが再読み込みされます")
    End Sub

    Private Sub BtnSetTimeOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetTimeOut.Click
        Try
            ' Non-numeric text makes CInt throw before the assignment, so the controller keeps its
            ' previous timeout and the error is shown.
            ContSA.TimeOut = CInt(tbTimeOut.Text)
        Catch ex As Exception
            tbMsg.AppendText("TimeOut Error !" & ControlChars.CrLf)
            tbMsg.AppendText(ex.Message & ControlChars.CrLf)
        End Try
    End Sub

    Private Sub BtnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTest.Click
        Try
            Dim Data As String = ""

            ContSA.GetTrace(Data)
            ' The comma-separated trace becomes one value per line, written to Temp.csv in the
            ' current working directory in the system default encoding; an existing file is
            ' overwritten.
            Dim Data2 As String() = Data.Split(New Char() {","c})
            IO.File.WriteAllLines("Temp.csv", Data2, System.Text.Encoding.Default)

        Catch ex As Exception
            tbMsg.AppendText("Test Error !" & ControlChars.CrLf)
            tbMsg.AppendText(ex.Message & ControlChars.CrLf)
        End Try


    End Sub

    Private Sub BtnErrQ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnErrQ.Click
        ' There is no Try here, so an exception from the query leaves this handler instead of
        ' being written to the message box.
        Dim ErrMsg As String = ContSA.QueryStr(":SYST:ERR?")
        tbMsg.AppendText(ErrMsg & vbCrLf)
    End Sub

    <STAThread()> Public Shared Sub Main()
        ' The form is started through its default instance, so the Shared controller is the only
        ' state shared with the dialogs.
        System.Windows.Forms.Application.Run(FormSaContLib)
    End Sub

End Class

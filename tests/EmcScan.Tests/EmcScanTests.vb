Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports EmcScan
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Env
    ''' <summary>
    ''' The tests' output folder, which holds the xSaDefine folder used as DefDir.
    ''' </summary>
    Public ReadOnly Dir As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly DefDir As String = Path.Combine(Dir, "xSaDefine")

    Public Sub Init()
        ' The current directory matters: FormSaAddress lists models from xSaDefine under it, and
        ' Temp.csv is read back from it.
        Environment.CurrentDirectory = Dir
        ' Loads the definitions so that SaDefineArray and ClassControlSA.SaName can find ScpiSA.
        SaContUtil.GetSaNames(DefDir)
    End Sub

    Public Function FreePort() As Integer
        ' Port 0 lets the system choose a free port. The listener releases it at once, so the
        ' number is free only at that moment.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>Runs each action, in turn, on the next modal window that opens (dialog or message box).</summary>
    Public Sub OnModal(ParamArray actions() As Action(Of Form))
        Dim seen As New List(Of Form), todo As New Queue(Of Action(Of Form))(actions)
        For Each a In actions
            ' Each action gets its own Windows Forms timer. These timers tick on the UI thread, so
            ' they keep ticking inside a dialog's or message box's modal loop.
            Dim t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   ' Finds the newest modal, visible window not yet handled.
                                   Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso x.Visible AndAlso Not seen.Contains(x))
                                   If f Is Nothing Then Return
                                   t.Stop()
                                   seen.Add(f)
                                   ' The action that runs is the next one in the queue, not the
                                   ' timer's own, so actions follow the order in which windows
                                   ' appear.
                                   todo.Dequeue()(f)
                               End Sub
            t.Start()
        Next
    End Sub
End Module

Public Class ModelTests
    Public Sub New()
        Init()
    End Sub

    <Fact>
    Public Sub DefinitionFolderListsTextAndBinaryModels()
        ' A fresh temporary folder receives one binary definition and one text definition.
        Dim tmp = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim d As New ClassSaDefine(Path.Combine(DefDir, "ScpiSA.sat"))
        Assert.Equal({"ScpiSA", "MHz", "0.009", "3000"}, {d.Name, d.Freq.Unit, d.Freq.Min, d.Freq.Max})
        Assert.Equal(2, d.Trcch)
        Assert.Equal("WRI :FREQ:STAR", d.FreqA)
        ' Renamed so the binary copy can be told apart from the text file.
        d.Name = "BinSA"
        Using s = File.Create(Path.Combine(tmp, "a.def"))
            ' BinaryFormatter writes the binary form that GetSaNames also reads.
            Call New Runtime.Serialization.Formatters.Binary.BinaryFormatter().Serialize(s, d)
        End Using
        File.Copy(Path.Combine(DefDir, "ScpiSA.sat"), Path.Combine(tmp, "b.sat"))
        ' Files are sorted by name, so a.def (BinSA) comes before b.sat.
        Assert.Equal({"BinSA", "ScpiSA"}, SaContUtil.GetSaNames(tmp))
        ' The binary copy carries the command strings as well as the name.
        Assert.Equal("WRI :FREQ:STAR", SaContUtil.SaDefineArray(0).FreqA)
        ' Reloads the real folder so later tests find ScpiSA at index 0.
        SaContUtil.GetSaNames(DefDir)
        Directory.Delete(tmp, True)
    End Sub

    <Fact>
    Public Sub ModelByNameCarriesItsDefaults()
        ' Setting SaName loads the definition together with its default conditions.
        Dim sa As New ClassControlSA With {.SaName = "ScpiSA"}
        Dim p = sa.SaCond
        Assert.Equal({"ScpiSA", "100.0", "1000.0", "0", "10", "1000", "100", "1001", "300"},
                     {p.SaName, p.FreqStart, p.FreqStop, p.ReferenceLevelDbm, p.AttDb, p.Rbw, p.SweepTimeS, p.TracePoint, p.FreqMeasPoint})
        sa.SaName = "NoSuchModel"
        ' An unknown name clears the definition.
        Assert.Null(sa.SaDef)
    End Sub

    <Fact>
    Public Sub ConditionPanelShowsGivesBackAndRefuses()
        Dim c As New ControlSaCondition()
        c.cbModel_SASelect("ScpiSA")
        ' Center/span is on, so the panel shows 100 to 500 MHz as center 300 and span 400.
        Dim p As New ClassSaParameter(c.SaCond) With {.FreqStart = "100", .FreqStop = "500", .FreqCheckCS = True, .Rbw = "30", .RbwAuto = False,
            .DetectorN = {1, 2, 0, 3, 0, 0}, .TraceModeN = {1, -1, 0, 0, 0, 0}}
        c.SaCond = p
        Assert.Equal("300MHz", c.NumericStart.Text)
        ' Reading back converts center and span to 100 and 500. ScpiSA's Trcch is 2, so only
        ' traces 1 to 3 are read and the fourth codes stay Nothing.
        Dim q = c.SaCond
        Assert.Equal({"100", "500", "30"}, {q.FreqStart, q.FreqStop, q.Rbw})
        Assert.Equal({"Neg Peak", "Sample", "Peak", Nothing}, q.DetectorCode.Take(4))
        Assert.Equal({"Max Hold", "BLANK", "Clear Write", Nothing}, q.TraceModeCode.Take(4))
        ' TraceMode mirrors trace 1, whose mode index is 1.
        Assert.Equal(1, q.TraceMode)
        ' In center/span mode this box holds the center. A center of 5000 MHz with span 400 lies
        ' outside ScpiSA's 0.009 to 3000 MHz, so the strict read refuses it.
        c.NumericStart.Text = "5GHz"
        Dim caption As String = Nothing
        ' Armed before the read; it records the caption of the message box that the read opens and
        ' closes it.
        OnModal(Sub(m)
                    caption = m.Text
                    m.Close()
                End Sub)
        Assert.Equal("", c.SaCond.FreqStart)
        Assert.Equal("SA Condition", caption)
        ' The refusal leaves the kept condition, which closing saves, as it was.
        Assert.Equal({"100", "500"}, {c.SaCond2.FreqStart, c.SaCond2.FreqStop})
    End Sub
End Class

Public Class PanelAndLogTests
    Public Sub New()
        Init()
    End Sub

    <Fact>
    Public Sub AddressPanelKeepsAConditionSetBeforeItIsShown()
        ' The condition is set before the panel has a window; showing the panel and pumping
        ' messages must not reset it.
        Dim c As New ControlSaAddress With {.SaDef = SaContUtil.SaDefineArray(0)}
        c.SaCond = New ClassSaParameter With {.InterfaceType = "LAN", .Addr = "127.0.0.1,5025", .TermChar = "\n"}
        Using f As New Form
            f.Controls.Add(c)
            f.Show()
            Application.DoEvents()
            Assert.Equal({"LAN", "127.0.0.1,5025"}, {c.SaCond.InterfaceType, c.SaCond.Addr})
        End Using
    End Sub

    <Fact>
    Public Sub LogCreatesItsFolder()
        Dim l As New Logging With {.LogLevel = 3}
        ' The private shared LogFileName field is read by reflection to find where the log is
        ' written.
        Dim name = CStr(GetType(Logging).GetField("LogFileName", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing))
        Dim logDir = name.Substring(0, name.LastIndexOf("\"c))
        ' Removing the folder makes the write below create it.
        If Directory.Exists(logDir) Then Directory.Delete(logDir, True)
        l = New Logging()
        l.Write("test", Logging.Level.Errs)
        Assert.True(File.Exists(name))
    End Sub
End Class

''' <summary>The analyzer stand-in on a free local port.</summary>
Public Class StandIn
    Implements IDisposable
    ''' <summary>
    ''' The port is chosen before the process starts and passed to it on the command line.
    ''' </summary>
    Public ReadOnly Port As Integer = FreePort()
    Private ReadOnly proc As Process

    Public Sub New()
        ' SaStandIn.exe is looked up in its build output for the same configuration folder as the
        ' tests.
        Dim exe = Path.Combine(Dir, "..", "..", "..", "..", "..", "stubs", "SaStandIn", "bin", New DirectoryInfo(Dir).Parent.Name, "net48", "SaStandIn.exe")
        proc = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & Port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Waits until SaStandIn prints its first line; only then do the tests go on and connect.
        proc.StandardOutput.ReadLine()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes the fixture once, after all tests of the class.
        proc.Kill()
    End Sub
End Class

Public Class WindowTests
    Implements IClassFixture(Of StandIn), IDisposable
    Private ReadOnly port As Integer
    Private ReadOnly f As New FormSaContLib()
    ''' <summary>
    ''' ContSA is shared: each test clears its model at the start and closes it at the end.
    ''' </summary>
    Private ReadOnly sa As ClassControlSA = FormSaContLib.ContSA

    ''' <summary>
    ''' xUnit passes the one SaStandIn instance that the class's tests share.
    ''' </summary>
    Public Sub New(s As StandIn)
        Init()
        port = s.Port
        sa.SaName = ""
        f.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If sa.IsOpen Then sa.Close()
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the address dialog through BtnSaSelect and fills it for ScpiSA over a LAN socket. An
    ''' empty address expects the refusal message, which the second action closes.
    ''' </summary>
    Private Function SelectSA(portNo As Integer, Optional addr As String = "127.0.0.1") As FormSaAddress
        Dim dlg As FormSaAddress = Nothing
        Dim fill = Sub(d As FormSaAddress)
                       dlg = d
                       d.CbSelectSA.Text = "ScpiSA"
                       With d.ControlSaAddress1
                           .RbLan.Checked = True
                           .TbLanAddr.Text = addr
                           .CbSocket.Checked = True
                           .TbSocketPort.Text = portNo.ToString
                       End With
                       ' Posted, so that a message box it opens meets the next timer.
                       d.BeginInvoke(New MethodInvoker(Sub() ClickOK(d)))
                   End Sub
        If addr = "" Then OnModal(fill, Sub(m) m.Close()) Else OnModal(fill)
        f.BtnSaSelect.PerformClick()
        Return dlg
    End Function

    ''' <summary>OK; one the dialog refuses leaves it open, and it is then cancelled.</summary>
    Private Shared Sub ClickOK(d As FormSaAddress)
        ' Reset first, so that a result left from before cannot hide a refusal.
        d.DialogResult = DialogResult.None
        d.BtnOK.PerformClick()
        ' A refused OK leaves the result at None; Cancel then closes the dialog so ShowDialog
        ' returns.
        If d.DialogResult = DialogResult.None Then d.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Open()
        SelectSA(port)
        f.BtnOpen.PerformClick()
    End Sub

    Private Function LastLines(n As Integer) As String
        ' Each line ends with CRLF, so the split ends with an empty part. For a, CRLF, b, CRLF the
        ' parts are a, b and empty, and n = 1 gives "b".
        Dim l = f.tbMsg.Text.Split({vbCrLf}, StringSplitOptions.None)
        Return String.Join("|", l.Skip(l.Length - 1 - n).Take(n))
    End Function

    <Fact>
    Public Sub SaSelectChoosesModelAndAddress()
        SelectSA(port)
        Assert.Equal("ScpiSA", f.LabelSaName.Text)
        ' The LAN address is stored as host and port joined by a comma.
        Assert.Equal({"LAN", "127.0.0.1," & port, "\n"}, {sa.SaCond.InterfaceType, sa.SaCond.Addr, sa.SaCond.TermChar})
        Assert.Equal("100.0", f.ControlSaCondFreq1.tbStart.Text)
        Assert.True(f.BtnOpen.Enabled)
        ' An empty address is refused, and ClickOK then cancels the dialog.
        Assert.Equal(DialogResult.Cancel, SelectSA(port, "").DialogResult)
    End Sub

    <Fact>
    Public Sub DetailEditsTheConditions()
        SelectSA(port)
        OnModal(Sub(d As FormSaParam)
                    ' 0.2GHz in the model's MHz is 200. RBW is made manual so that 30kHz is
                    ' checked and stored as 30 in kHz.
                    d.ControlSaCondition1.NumericStart.Text = "0.2GHz"
                    d.ControlSaCondition1.CheckRbw.Checked = False
                    d.ControlSaCondition1.cbRbw.Text = "30kHz"
                    d.BtnOK.PerformClick()
                End Sub)
        f.BtnSetParam.PerformClick()
        ' OK wrote the conditions back, and the frequency panel shows them in MHz.
        Assert.Equal("200", f.ControlSaCondFreq1.tbStart.Text)
        Assert.Equal({"200", "30", "False"}, {sa.SaCond.FreqStart, sa.SaCond.Rbw, sa.SaCond.RbwAuto.ToString})
    End Sub

    <Fact>
    Public Sub OpenInitializeAndErrorQuery()
        Open()
        Assert.Equal("Open !", LastLines(1))
        ' :BOGUS is not a command, so the error query reports the SCPI undefined-header code -113.
        sa.Write(":BOGUS")
        f.BtnErrQ.PerformClick()
        Assert.StartsWith("-113", LastLines(1))
        sa.Write(":BOGUS")
        ' After Initialize, the error query finds no error left from the second :BOGUS.
        f.BtnInit.PerformClick()
        f.BtnErrQ.PerformClick()
        Assert.Equal("Initialize !|0,""No error""", LastLines(2))
    End Sub

    <Fact>
    Public Sub SetSendsTheConditionsAndShowsThemReadBack()
        Open()
        f.ControlSaCondFreq1.tbStart.Text = "250.5"
        f.BtnSet.PerformClick()
        Assert.Equal("Setup !", LastLines(1))
        ' 250.5 in MHz reaches the instrument as 250500000 Hz, and the panel shows the read-back
        ' value.
        Assert.Equal("250500000", sa.QueryStr(":FREQ:STAR?"))
        Assert.Equal("250.5", f.ControlSaCondFreq1.tbStart.Text)
    End Sub

    <Fact>
    Public Sub SweepAndGetPeakFindTheSignal()
        Open()
        f.BtnSet.PerformClick()
        f.BtnStartSweep.PerformClick()
        f.BtnGetPeak.PerformClick()
        Dim l = LastLines(4).Split("|"c)
        Assert.Equal("Sweep !", l(0))
        ' The levels are read from the name = value lines: a signal near 300 MHz at about -20 dBm.
        Assert.InRange(CDbl(l(2).Split("="c)(1)), 299000000.0, 301000000.0)
        Assert.InRange(CDbl(l(3).Split("="c)(1)), -21.0, -19.0)
        ' MeasMode 2 reads the level at FreqMeasPoint, 500 MHz, instead of searching for the peak.
        sa.SaCond.MeasMode = 2
        sa.SaCond.FreqMeasPoint = "500"
        f.BtnGetPeak.PerformClick()
        Assert.Equal("   Freq = 500000000", LastLines(2).Split("|"c)(0))
    End Sub

    <Fact>
    Public Sub GetTraceAndTestWriteTheLevels()
        Open()
        f.BtnSet.PerformClick()
        f.BtnStartSweep.PerformClick()
        f.BtnGetTrace.PerformClick()
        Assert.Equal("GetTrace  - OK!", LastLines(1))
        File.Delete("Temp.csv")
        f.BtnTest.PerformClick()
        ' The byte order mark is trimmed before parsing. There is one level per trace point, 1001
        ' for ScpiSA.
        Dim lv = File.ReadAllLines("Temp.csv").Select(Function(s) CDbl(s.Trim(ChrW(&HFEFF)))).ToArray()
        Assert.Equal(1001, lv.Length)
        Assert.InRange(lv.Max, -21.0, -19.0)
    End Sub

    <Fact>
    Public Sub TimeOutCloseAndChange()
        Open()
        ' An empty timeout is reported as an error.
        f.tbTimeOut.Text = ""
        f.BtnSetTimeOut.PerformClick()
        Assert.StartsWith("TimeOut Error !|", LastLines(2))
        f.tbTimeOut.Text = "7000"
        f.BtnSetTimeOut.PerformClick()
        Assert.Equal(7000, sa.TimeOut)
        f.BtnClose.PerformClick()
        Assert.Equal("Close !", LastLines(1))
        Assert.False(sa.IsOpen)
        ' Closing disables Set and enables Open again.
        Assert.True(f.BtnOpen.Enabled AndAlso Not f.BtnSet.Enabled)
        Dim shown = False
        OnModal(Sub(m)
                    shown = True
                    m.Close()
                End Sub)
        ' Change opens a modal window, which OnModal closes.
        f.BtnChange.PerformClick()
        Assert.True(shown)
    End Sub

    <Fact>
    Public Sub AbortSendsTheTriggerAbortThenSkipsCommands()
        Open()
        ' An invalid abort command makes the abort visible as an error on the instrument.
        sa.SaDef.TRIGABORT = "WRI :BOGUS"
        sa.AbortSA()
        Assert.StartsWith("-113", sa.QueryStr(":SYST:ERR?"))
        ' After the abort, the command is not sent, so the error queue stays empty.
        sa.ExecCommand("WRI :BOGUS")
        Assert.StartsWith("0,", sa.QueryStr(":SYST:ERR?"))
        sa.SaDef.TRIGABORT = Nothing
        ' With no abort command set, Sweep still runs without throwing.
        sa.Sweep()
    End Sub

    <Fact>
    Public Sub OpenWithoutDefinitionAndQueryInSimulation()
        Dim s As New ClassControlSA()
        ' No model is set; the VISA resource string gives the address directly.
        s.ZeroOpen("TCPIP0::127.0.0.1::" & port & "::SOCKET")
        Assert.True(s.IsOpen)
        s.Close_()
        ' With LiveMode off, queries return an empty text without touching the instrument.
        s.LiveMode = False
        Assert.Equal("", s.QueryStr("*IDN?"))
    End Sub

    <Fact>
    Public Sub OpenOfUnreachableAddressAndSetBeforeOpenFail()
        ' FreePort gives a port that nobody listens on, so Open fails.
        SelectSA(FreePort())
        f.BtnOpen.PerformClick()
        Assert.StartsWith("Open Error !|VI_ERROR_RSRC_NFOUND", LastLines(2))
        Assert.True(f.BtnOpen.Enabled AndAlso Not f.BtnSet.Enabled)
        Dim s As New ClassControlSA With {.SaName = "ScpiSA"}
        ' Setup on an instrument that was never opened throws.
        Assert.ThrowsAny(Of Exception)(Sub() s.Setup())
    End Sub

    <Fact>
    Public Sub ExecCommandKindsAndTraceParser()
        Open()
        sa.Setup()
        sa.ExecCommand("WR2 :DISP:WIND:TRAC:Y:RLEV -10", "DBM")
        Assert.Equal("-10", sa.QueryStr(":DISP:WIND:TRAC:Y:RLEV?"))
        ' TIM sets the timeout, and TIM DEF restores 10000.
        sa.ExecCommand("TIM 4000")
        Assert.Equal(4000, sa.TimeOut)
        sa.ExecCommand("TIM DEF")
        Assert.Equal(10000, sa.TimeOut)
        Dim w = Stopwatch.StartNew()
        ' WAI 300 waits at least 300 ms; NOP and an unknown kind pass without an exception.
        sa.ExecCommand({"WAI 300", "NOP", "XYZ unknown kind"})
        Assert.True(w.ElapsedMilliseconds >= 300)
        sa.ExecCommand({"WRI :INIT:IMM", "OPC"})
        ' The raw comma-separated list from the instrument must equal what GetTrace parses.
        Dim raw = sa.QueryStr(":TRAC:DATA? TRACE1").Split(","c).Select(Function(s) CDbl(s)).ToArray()
        Dim lv() As Double = Nothing
        sa.GetTrace(lv)
        Assert.Equal(raw, lv)
        ' With TracePoint set to 3000, the text form of GetTrace gives Error.
        sa.SaCond.TracePoint = "3000"
        Dim txt As String = Nothing
        sa.GetTrace(txt)
        Assert.Equal("Error", txt)
    End Sub

    <Fact>
    Public Sub ZeroSetupFillsTheConditionPanel()
        Open()
        Dim c As New ControlSaCondition()
        c.cbModel_SASelect("ScpiSA")
        ' Center/span is on, so ZeroSetup's 200 to 400 MHz appears as center 300 and span 200.
        c.CheckCenterSpan.Checked = True
        sa.SaCond.FreqStart = "200"
        sa.SaCond.FreqStop = "400"
        sa.ZeroSetup(c)
        Assert.Equal({"300MHz", "200MHz"}, {c.NumericStart.Text, c.numericStop.Text})
        ' Reading back turns center and span into 200 and 400 again.
        Assert.Equal({"200", "400"}, {c.SaCond.FreqStart, c.SaCond.FreqStop})
    End Sub
End Class

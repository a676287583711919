' Drives a spectrum analyzer or oscilloscope through the DriverBase session. Per-model command
' strings come from a ClassSaDefine and user settings from a ClassSaParameter; when LiveMode is
' off, random readings are produced instead. Callers pick a definition (SaName or SaDefFile, which
' also load default parameters), connect with Open or ZeroOpen, call Setup to write settings with
' SetParams and read them back with AskParams, then Sweep, fetch results with GetTrace, PeakSearch
' or ReadLevel, and finish with Close. Each definition string is a small script run by
' ExecCommand, whose three-letter kind picks a write, query, wait, timeout, status poll or trace
' decoder. The decoders and queries share the readString buffer and the traceData array, nowSwtms
' carries the expected sweep duration into the waits, and AbortSA_ lets an abort cut waits and
' scripts short.
Imports System.Threading

Public Class ClassControlSA
    Inherits DriverBase

    ''' <summary>
    ''' レベル補正関数
    ''' </summary>
    ''' <param name="FreqMHz">周波数[MHz]</param>
    ''' <returns>補正値[dB]</returns>
    Delegate Function CorrFuncDele(ByRef FreqMHz As Double) As Double
    ''' <summary>
    ''' When set, PeakSearch and ReadLevel subtract its result, evaluated at the frequency in MHz,
    ''' from each level they report; Nothing leaves levels as read. Callers pass FreqHz / mega, an
    ''' expression, so the ByRef parameter receives a temporary and any change the callback makes to
    ''' it is not seen by this class.
    ''' </summary>
    Public CorrFunc_ As CorrFuncDele = Nothing
    ''' <summary>
    ''' Holds a prefix naming the failing step plus the exception message, set by Open, ZeroOpen,
    ''' GotoLOcal, Close and ExecCommand just before they rethrow.
    ''' </summary>
    Public LastErr As String
    ''' <summary>
    ''' Revision part of the version reported by SaContUtil.AssemblyVersion, read once at
    ''' construction.
    ''' </summary>
    Public ReadOnly DllVersion As Integer = SaContUtil.AssemblyVersion.Revision

    ''' <summary>
    ''' Returns an empty string rather than Nothing when no error has been recorded yet.
    ''' </summary>
    Public Function getLastError() As String
        Return If(LastErr IsNot Nothing, LastErr, "")
    End Function

    ''' <summary>
    ''' Appears only in a debug message; the default wait in ExecCommand is a literal 9000 ms.
    ''' </summary>
    Private Const DefaultTimeoutSec As Integer = 10

    ''' <summary>
    ''' Load SA Define the information
    ''' </summary>
    Public saDefine As ClassSaDefine = New ClassSaDefine

    ''' <summary>
    ''' Get only SA List  
    ''' </summary>
    ''' <param name="directoryPath">Sdefフォルダを格納するフォルダを指定してください</param>
    ''' <returns>SAの名前一覧 (Sdefファイルから特定のフィールドを抜き出したもの)</returns>
    Public Function GetSaList(directoryPath As String) As String()
        ' Returns the names found in the definition files under the given folder, without loading
        ' any of them into saDefine.
        Return SaContUtil.GetSaNames(directoryPath)
    End Function

    ''' <summary>
    ''' SA Parameter Container
    ''' </summary>
    ''' <remarks></remarks>
    Public saParameter As New ClassSaParameter
    ''' <summary>
    ''' Number substituted for $$$ in the GETTRACE commands and used in the trace query of
    ''' CalcTraceDataRIGOL_DSA; the GetTrace overloads that take Idx set it, and it stays at that
    ''' value for later calls.
    ''' </summary>
    Private TraceIdx As Integer = 1

    ''' <summary>
    ''' Shared with the base class through DbLog_ in the constructor, so driver and controller
    ''' messages go to the same log.
    ''' </summary>
    Private ReadOnly log As New Logging

    ''' <summary>
    ''' Assigning the LogLevel property rather than the field also pushes the level into the log
    ''' object.
    ''' </summary>
    Public Sub New(Optional logLevel As Integer = 0)
        'Default constructor
        Me.LogLevel = logLevel
        log.Write("ClassControlSA at NEW()!!", Logging.Level.Msg)
        DbLog_ = log
    End Sub

    ''' <summary>
    ''' Expected length of a measurement in milliseconds, set by Setup and reset to 0 by
    ''' MeasSweepTms. It feeds "WAI NOW", "TIM NOW", WaitStb, WaitBySweptCount and the NOW timeout
    ''' of WaitQu2, so it must be set before those run.
    ''' </summary>
    Private nowSwtms As Double

    ''' <summary>
    ''' サンプルデータ生成用
    ''' </summary>
    ''' <remarks></remarks>
    Private readString As String
    ''' <summary>
    ''' Decoded trace levels written by the CalcTraceData family and copied out by GetTrace. A
    ''' decoder that rejects the data leaves it empty (zero length). readString, above, is the
    ''' buffer for the last response, which the decoders rewrite as the comma-joined corrected
    ''' trace.
    ''' </summary>
    Private traceData As Double()

    ''' <summary>
    ''' Coupling answer that AskParams treats as DC; any other reply counts as AC.
    ''' </summary>
    Private Const DC As String = "DC"
    ''' <summary>
    ''' Set by SetParams when the definition lists trigger modes. Sweep_ falls back to Sweep_Trig
    ''' only while it is True.
    ''' </summary>
    Private isTriggMode As Boolean = False
    ''' <summary>
    ''' True when the selected trigger mode is the first (free-run) entry. Setup then adds the
    ''' trigger timeout to nowSwtms.
    ''' </summary>
    Private isTrigFree As Boolean = True
    ''' <summary>
    ''' Sweep time measured by MeasSweepTms for models with no sweep-time command; AskParams copies
    ''' it into SweepTms.
    ''' </summary>
    Private SweepTms0 As Double = 0

    ''' <summary>
    ''' Paramters定義のみ行う
    '''   SaContUtilを使用したSA名定義もここで行うよう調整中
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetDefaultParam()
        ' Overwrites every field from the current definition's defaults, so any user settings in
        ' saParameter are lost. SaName and SaDefFile call this right after loading a definition.
        saParameter.InterfaceType = "GPIB"
        saParameter.SaName = SaName
        saParameter.FreqStart = "100.0"
        saParameter.FreqStop = "1000.0"
        saParameter.ReferenceLevelDbm = saDefine.Ref.Def
        saParameter.AttDb = saDefine.Att.Def
        saParameter.AttAuto = True
        saParameter.Rbw = saDefine.Rbw.Def
        saParameter.RbwAuto = True
        saParameter.Vbw = saDefine.Vbw.Def
        saParameter.VbwAuto = True
        saParameter.SweepTimeS = saDefine.SwTim.Def
        ' When the unit is "S" the default is divided by 1000. A default of "500" becomes "0.5".
        If saDefine.SwTim.Unit.ToUpper = "S" Then saParameter.SweepTimeS = CStr(CDec(saDefine.SwTim.Def) / 1000)
        saParameter.SweepTimeAuto = True
        saParameter.Detector = 0
        saParameter.TraceMode = 0
        saParameter.SweepCount = saDefine.SwCnt.Def
        ' Models with a Points2 list use TracePoint2 (its first entry) instead of TracePoint.
        ' SetParams, AskParams and the offline branch of AskParams follow the same rule, so
        ' exactly one of the two is non-empty.
        If saDefine.Points2 Is Nothing OrElse saDefine.Points2.Length = 0 Then
            saParameter.TracePoint = saDefine.Points.Def
            saParameter.TracePoint2 = ""
        Else
            saParameter.TracePoint = ""
            saParameter.TracePoint2 = saDefine.Points2(0)
        End If
        saParameter.PreAmp = 0
        saParameter.MeasMode = 0
        ' Example: a maximum frequency of "3000" gives a measuring point of "300".
        saParameter.FreqMeasPoint = CStr(CDbl(saDefine.Freq.Max) / 10)
        saParameter.AddCommand = saDefine.AddCmd
        ' Trigger defaults are taken only when the definition lists trigger modes; otherwise the
        ' trigger fields keep whatever saParameter already held.
        If saDefine.TrigMode IsNot Nothing AndAlso saDefine.TrigMode.Length > 0 Then
            saParameter.TrigMode = saDefine.TrigMode(0)
            saParameter.TrigSlope = saDefine.TrigSlope(0)
            saParameter.TrigLevel = saDefine.TrigLevel.Def
            saParameter.TrigRetryL = saDefine.TrigRetryL.Def
            saParameter.TrigDelay = saDefine.TrigDelay.Def
            saParameter.TrigTimout = saDefine.TrigTimout.Def
        End If
    End Sub

    ''' <summary>
    ''' Logs at error level so the message appears even at low log levels.
    ''' </summary>
    Public Sub ZeroLogCS(msg As String)
        log.Write(" *CS* : " & msg, Logging.Level.Errs)
    End Sub
    ''' <summary>
    ''' ★ClassControlSA.Open 
    ''' </summary>
    ''' <param name="vAddr"></param>
    ''' <remarks></remarks>
    Public Sub ZeroOpen(ByVal vAddr As String)
        ' Without a definition the session is opened live anyway. With one, LIVEDEF decides
        ' whether this call touches the hardware at all.
        If IsNothing(saDefine) Then
            log.Write("◆　LiveMode　On", Logging.Level.Errs)
            '★2019-03-27難あり修正　※私のミス
            'SaDef無しはテストなのでLiveMode = Trueに設定
            LiveMode = True
        Else
            log.Write("◆　LiveMode　On or Off", Logging.Level.Errs)
            '★2019-03-27難あり修正　※私のミス
            'LiveMode = Trueに設定　★これが"False"になっていてダメでした
            LiveMode = saDefine.LIVEDEF
        End If

        If LiveMode = True Then
            Try
                log.Write("★　ClassControlSA.Open", Logging.Level.Errs)
                ' Unlike Open, the resource string is passed through unchanged and the terminator
                ' comes from the definition, not from saParameter.
                Open_(vAddr, If(IsNothing(saDefine), "", saDefine.TermChar))                  'ClassDriverBase.Open
                ' Sets a 10 s driver timeout; Open uses 5 s, and the "TIM" command can change it
                ' later.
                TimeOut = 10000
                Debug.Print(TimeOut.ToString)
            Catch ex As Exception
                log.Write("★★　ClassControlSA.Open - Error", Logging.Level.Errs)
                log.LogError("ClassControlSa.Open", ex)
                ' A failed open switches to offline mode before rethrowing, so later calls produce
                ' random data instead of talking to the device.
                LiveMode = False
                LastErr = "Open." & ex.Message
                Throw
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Connect the SA
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Open()
        ' Builds a VISA resource string from InterfaceType and Addr. Example: GPIB with Addr "18"
        ' gives "GPIB0::18::INSTR"; LAN with "host,1234" gives "TCPIP0::host::1234::SOCKET"; USB
        ' with "X" gives "USB0::X::0::INSTR". Any other interface type leaves the address empty.
        Dim newAddr As String = ""
        If saParameter.InterfaceType = "GPIB" Then
            newAddr = "GPIB0::" + saParameter.Addr + "::INSTR"
        ElseIf saParameter.InterfaceType = "LAN" Then
            Dim Adr() As String = saParameter.Addr.Split(CChar(","))
            ' If there is an access port number, it will be the Socket connection, otherwise It will be VISA connection.
            If Adr.Count = 1 Then
                newAddr = "TCPIP0::" + saParameter.Addr + "::INSTR"
            Else
                newAddr = "TCPIP0::" + Adr(0) + "::" + Adr(1) + "::SOCKET"
            End If
        ElseIf saParameter.InterfaceType = "USB" Then
            newAddr = "USB0::" + saParameter.Addr + "::0::INSTR"
        End If
        log.Write("OPEN <" & newAddr & ">", Logging.Level.Msg)

        ' Open does not set LiveMode itself; it relies on an earlier ZeroOpen or base-class state
        ' to be live.
        If LiveMode = True Then
            Try
                log.Write("★　ClassControlSA.Open", Logging.Level.Errs)
                Open_(newAddr, saParameter.TermChar)                  'ClassDriverBase.Open
                TimeOut = 5000
                Debug.Print(TimeOut.ToString)
            Catch ex As Exception
                log.Write("★★　ClassControlSA.Open - Error", Logging.Level.Errs)
                log.LogError("ClassControlSa.Open", ex)
                LiveMode = False
                LastErr = "Open." & ex.Message
                Throw
            End Try
        End If
    End Sub
    Public Sub GotoLOcal()
        Try
            ' Sends the definition's return-to-local commands; failures are logged, recorded in
            ' LastErr and rethrown.
            ExecCommand(SaDef.GOTOLOCAL)
        Catch ex As Exception
            log.LogError("ClassControlSa.GotoLOcal", ex)
            LastErr = "GotoLOcal." & ex.Message
            Throw
        End Try
    End Sub

    Public Sub Close()
        log.Write("CLOSE", Logging.Level.Msg)
        ' With no definition loaded the method returns before Close_, so the session is left as it
        ' is.
        If IsNothing(SaDef) Then Exit Sub
        ' Order is continuous sweep, then local, then close. If either command throws, the error
        ' propagates after Close_ has still closed the session.
        Try
            ExecCommand(SaDef.SWPCONT)
            ExecCommand(SaDef.GOTOLOCAL)

        Catch ex As Exception
            log.LogError("ClassControlSa.Close", ex)
            LastErr = "Close." & ex.Message
            Throw
        Finally
            Close_()
        End Try
    End Sub

    ''' <summary>
    ''' Execute a list of commands
    ''' </summary>
    ''' <param name="CmdAry">Commands</param>
    Public Sub ExecCommand(CmdAry() As String)
        ' Runs the commands in order and stops at the first one that throws; ExecCommand has
        ' already logged it and set LastErr.
        If CmdAry Is Nothing Then Exit Sub
        If CmdAry.Length = 0 Then Exit Sub
        Try
            For Each oneCmd As String In CmdAry
                ExecCommand(oneCmd)
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Execute a command ([Kind] [Body])
    ''' </summary>
    ''' <param name="Cmd">Command</param>
    ''' <param name="Parm">Parameter for WR2</param>
    Public Sub ExecCommand(Cmd As String, Optional Parm As String = "")
        ' A command is a three-letter kind, one separator character, and a body; for example "QUE
        ' :FREQ:STAR?" gives kind "QUE" and body ":FREQ:STAR?". Parm is appended only for the WR2
        ' kind and ignored by all others.
        If Cmd Is Nothing Then Exit Sub
        Cmd = Cmd.Trim
        If Cmd.Trim = "" Then Exit Sub
        Dim cmdKind As String = Left(Cmd, 3)
        Dim cmdBody As String = Mid(Cmd, 5).Trim
        log.Write("ExecCommand - " & Cmd, Logging.Level.Msg)
        ' While an abort is pending, each command becomes a no-op after being logged; Sweep clears
        ' the flag before the next run.
        If AbortSA_ Then Exit Sub
        Try
            Select Case cmdKind
                Case "WRI"
                    Write(cmdBody)
                Case "WR2"
                    Write(cmdBody & Parm)
                ' RED and QUE leave the response in readString, where the CAL decoders,
                ' PeakSearch, ReadLevel and Sweep_RTO pick it up.
                Case "RED"
                    Read(readString)
                    log.Write("Read - " & readString, Logging.Level.Msg)
                Case "QUE"
                    Write(cmdBody)
                    Read(readString)
                    log.Write("Read - " & readString, Logging.Level.Msg)
                Case "QU2"
                    WaitQu2(cmdBody)
                Case "WAI"
                    ' "WAI NOW" waits 3 s less than the expected sweep time. With nowSwtms = 5000
                    ' it waits 2000 ms; a negative result still runs Wait's loop once, about 5 ms.
                    ' With no expected time it waits 9000 ms.
                    If cmdBody = "NOW" Then
                        If nowSwtms > 0 Then
                            Debug.Print("Wait(Now)=" & nowSwtms.ToString & "ms")
                            Wait(CInt(nowSwtms - 3000))
                        Else
                            Debug.Print("Wait(def)=" & DefaultTimeoutSec.ToString & "s")
                            Wait(9000)
                        End If
                    Else
                        Debug.Print("Wait(val)=" & cmdBody & "ms")
                        Wait(CInt(cmdBody))
                    End If
                ' Expands the definition's OPC script, which is comma-separated; for example "WRI
                ' *OPC?,RED" becomes two commands.
                Case "OPC"
                    ExecCommand(saDefine.OPC.Split(New Char() {","c}))
                Case "TIM"
                    ' "TIM NOW" sets the timeout to the expected sweep time plus 1 s (60 s if none
                    ' is known), "TIM DEF" to 10 s, and any other body is parsed as milliseconds.
                    If cmdBody = "NOW" Then
                        If nowSwtms > 0 Then
                            TimeOut = CInt(nowSwtms + 1000)
                        Else
                            TimeOut = 60000
                        End If
                    ElseIf cmdBody = "DEF" Then
                        TimeOut = 10000
                    Else
                        TimeOut = CInt(cmdBody)
                    End If
                    Debug.Print("TimeOut=" & TimeOut.ToString)
                Case "NOP"
                ' Only the first three characters are compared, so an OPC value of "STB2" also
                ' lands here and runs WaitStb.
                Case "STB", "STB2"
                    WaitStb()
                ' Selects the decoder that turns the trace just read into traceData. An unknown
                ' body does nothing and leaves the previous traceData in place.
                Case "CAL"
                    Select Case cmdBody
                        Case "NOR"
                            CalcTraceData()
                        Case "ADV"
                            CalcTraceDataADV()
                        Case "ADV-AT"
                            CalcTraceDataADV_AT()
                        Case "ADV-R3131"
                            CalcTraceDataADV_R3131()
                        Case "MS266x"
                            CalcTraceData_MS266x()
                        Case "MS2721"
                            CalcTraceData_MS2721()
                        Case "ADV-R3361"
                            CalcTraceDataADV_R3361()
                        Case "TK_RSA"
                            CalcTraceDataTK_RSA()
                        Case "ADV-R3132"
                            CalcTraceDataADV_R3132()
                        Case "RIGOL"
                            CalcTraceDataRIGOL()
                        Case "RIGOL_DSA"
                            CalcTraceDataRIGOL_DSA()
                    End Select
                Case "DCL"
                    Clear()
                ' Unknown kinds are only logged, so a misspelt definition entry is skipped rather
                ' than failing the script.
                Case Else
                    log.Write(">>>>>Bat Command - " & Cmd, Logging.Level.Errs)
            End Select
        Catch ex As Exception
            log.LogError("ClassControlSa.Exec-" & Cmd, ex)
            LastErr = "Exec-" & Cmd & "." & ex.Message
            Throw
        End Try
    End Sub

    Public Sub SaPreset()
        ' LocalMode skips the preset commands entirely. Initialize below does the same for the
        ' init commands and always returns 0.
        If Not LocalMode Then ExecCommand(SaDef.SaPreset)
    End Sub

    Public Function Initialize() As Integer
        If Not LocalMode Then ExecCommand(SaDef.CmdInit)
        Return 0
    End Function

    ''' <summary>
    ''' Abort flag polled by ExecCommand, Wait, WaitStb, WaitQu2, WaitBySweptCount and the sweep
    ''' loops. Only AbortSA sets it and only Sweep clears it.
    ''' </summary>
    Private AbortSA_ As Boolean = False


    Public Sub ZeroAbortSA()
        ' Sends the trace-abort commands without setting the abort flag, so commands that follow
        ' still run.
        If SaDef.TrcAbort IsNot Nothing Then
            ExecCommand(SaDef.TrcAbort)
        End If
    End Sub
    Public Sub AbortSA()    'JwAgent.Abort(sa)から
        ' The trigger-abort command is sent before the flag is set; once the flag is set,
        ' ExecCommand ignores everything until the next Sweep.
        ExecCommand(SaDef.TRIGABORT)
        AbortSA_ = True    'JwAgent.Abort(sa)から
    End Sub

    ''' <summary>
    ''' Per-point correction in dB that every decoder subtracts from the raw level; it has one entry
    ''' per trace point.
    ''' </summary>
    Private _correctData() As Double = Nothing
    ''' <summary>
    ''' The setter copies only arrays whose length equals TPoints and silently ignores any other
    ''' length, so TPoints must already reflect the device before a correction is assigned.
    ''' </summary>
    Public Property CorrectData() As Double()
        Private Get
            Return _correctData
        End Get
        Set(value As Double())
            ' Copy Data
            If value.Length = TPoints Then
                Array.Resize(_correctData, value.Length)
                Array.Copy(value, _correctData, value.Length)
            End If
        End Set
    End Property
    ''' <summary>
    ''' 補正コールバック
    ''' </summary>
    ''' <remarks></remarks>
    Public WriteOnly Property CorrFunc As CorrFuncDele
        Set(value As CorrFuncDele)
            ' Same field as the public CorrFunc_, so either can be used to install or remove the
            ' callback.
            CorrFunc_ = value
        End Set
    End Property

    Private _logLevel As Integer = 0
    Public Property LogLevel As Integer
        Get
            Return _logLevel
        End Get
        Set(value As Integer)
            ' Keeps the log object's level in step with the stored value.
            _logLevel = value
            log.LogLevel = value
        End Set
    End Property

    ''' <summary>
    ''' Load default definition file.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property SaName As String
        Get
            ' Reads as an empty string when no definition is loaded.
            If IsNothing(saDefine) Then
                Return ""
            End If
            Return saDefine.Name
        End Get
        Set(value As String)
            ' An empty name unloads the definition. Setting the name already loaded is a no-op and
            ' keeps the current parameters. Any other name replaces the definition with a copy of
            ' the matching entry in SaContUtil.SaDefineArray and resets parameters to its
            ' defaults. If no entry matches, saDefine stays Nothing.
            If value = "" Then
                saDefine = Nothing
            Else
                If Not IsNothing(saDefine) Then
                    If value = saDefine.Name Then Exit Property
                    saDefine = Nothing
                End If
                If SaContUtil.SaNameArray IsNot Nothing Then
                    For Each sd As ClassSaDefine In SaContUtil.SaDefineArray
                        If sd.Name = value Then
                            ' The copy keeps later changes to saDefine from altering the shared
                            ' entry in SaContUtil.
                            saDefine = sd.CopyFrom(sd)
                            SetDefaultParam()
                            Exit Property
                        End If
                    Next
                End If
            End If
        End Set
    End Property

    Public Property SaDefFile As String
        Get
            If IsNothing(saDefine) Then
                Return ""
            End If
            Return saDefine.DefFileName
        End Get
        Set(value As String)
            Try
                ' Works like SaName but loads the definition from a file path. Any exception while
                ' loading is swallowed and leaves no definition loaded, so callers must check
                ' SaDef afterwards.
                If value = "" Then
                    saDefine = Nothing
                    Exit Property
                End If
                If Not IsNothing(saDefine) Then
                    If value = saDefine.DefFileName Then Exit Property
                    saDefine = Nothing
                End If
                saDefine = New ClassSaDefine(value)
                SetDefaultParam()
            Catch ex As Exception
                saDefine = Nothing
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Get SA's Define and Parameter.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property SaDef As ClassSaDefine
        Get
            ' Same object as the public saDefine field; Nothing until SaName or SaDefFile has
            ' loaded a definition.
            Return saDefine
        End Get
    End Property

    Public Property SaCond As ClassSaParameter
        Get
            Return saParameter
        End Get
        Set(value As ClassSaParameter)
            ' Replaces the whole parameter object. Later SetParams and AskParams calls read and
            ' write the new instance.
            saParameter = value
        End Set
    End Property

    Private _attDb As Double

    ''' <summary>
    ''' AttDb, RbwkHz, VbwkHz, SweepTms and TPoints are filled only by AskParams, from the device in
    ''' live mode or from saParameter offline; nothing else updates them.
    ''' </summary>
    Public Property AttDb As Double
        Get
            Return _attDb
        End Get
        Private Set(value As Double)
            _attDb = value
        End Set
    End Property

    Private _rbwkHz As Double

    Public Property RbwkHz As Double
        Get
            Return _rbwkHz
        End Get
        Private Set(value As Double)
            _rbwkHz = value
        End Set
    End Property

    Private _vbwkHz As Double

    Public Property VbwkHz As Double
        Get
            Return _vbwkHz
        End Get
        Private Set(value As Double)
            _vbwkHz = value
        End Set
    End Property

    Private _sweepTs As Double

    ''' <summary>
    ''' Holds milliseconds despite the field name: AskParams multiplies the device's seconds answer
    ''' by 1000.
    ''' </summary>
    Public Property SweepTms As Double
        Get
            Return _sweepTs
        End Get
        Private Set(value As Double)
            _sweepTs = value
        End Set
    End Property

    ''' <summary>
    ''' Converts between Hz and MHz; AskParams divides frequency answers by this, and PeakSearch and
    ''' ReadLevel divide by it before calling the correction.
    ''' </summary>
    Private Shared ReadOnly mega As Double = 10 ^ 6
    Private Shared ReadOnly kilo As Double = 10 ^ 3

    Private _tPoints As Integer
    ''' <summary>
    ''' Point count the binary decoders use to size their reads and CorrectData checks against.
    ''' AskParams sets it, so it is only valid after Setup.
    ''' </summary>
    Public Property TPoints As Integer
        Get
            Return _tPoints
        End Get
        Private Set(value As Integer)
            _tPoints = value
        End Set
    End Property

    Private _localMode As Boolean = False

    ''' <summary>
    ''' When True, SaPreset, Initialize and the writing half of Setup are skipped; AskParams still
    ''' runs.
    ''' </summary>
    Public Property LocalMode As Boolean
        Get
            Return _localMode
        End Get
        Set(value As Boolean)
            _localMode = value
        End Set
    End Property


    Public ReadOnly Property Detectors() As String()
        Get
            ' Both lists fall back to a single empty entry when no definition is loaded, so a
            ' bound list box always has one item.
            Dim strings As String() = New String() {String.Empty}
            If saDefine IsNot Nothing Then
                strings = saDefine.Det
            End If
            Return strings
        End Get
    End Property

    Public ReadOnly Property TraceModes() As String()
        Get
            Dim strings As String() = New String() {String.Empty}
            If saDefine IsNot Nothing Then
                strings = saDefine.TrcMode
            End If
            Return strings
        End Get
    End Property

    Public ReadOnly Property IsOscilloscope() As Boolean
        Get
            Dim pp As Boolean = False
            ' Only the first Yobi entry is checked and it must equal "Oscilloscope" exactly.
            If saDefine IsNot Nothing AndAlso saDefine.Yobi IsNot Nothing AndAlso 0 < saDefine.Yobi.Length Then
                If (saDefine.Yobi(0) = "Oscilloscope") Then
                    pp = True
                End If
            End If
            Return pp
        End Get
    End Property

    '2019-04-21 設定取得の仕様なし
    Public Sub ZeroSetParams()
        ' Writes settings only while live, with no read-back; offline this does nothing.
        If LiveMode Then
            SetParams()
        End If
    End Sub

    ' FOR TEST
    Public Sub ZeroSetup(ByRef c As ControlSaCondition)
        ' Runs the full Setup and then copies the read-back parameters into the given panel's
        ' controls.
        log.Write("★　ClassControlSA.ZeroSetup", Logging.Level.Errs)
        Initialize()
        Setup()
        '★2019-03-28 GetDefault()で配置の関係上上書きされてしまう設定は個々に
        c.cbRbw.Text = saParameter.Rbw + SaDef.Rbw.Unit  ' "kHz"
        c.cbVbw.Text = saParameter.Vbw + SaDef.Vbw.Unit  ' "kHz"
        c.NumericTracePoints.Text = saParameter.TracePoint
        c.NumericSweepTime.Value = CDec(saParameter.SweepTimeS)
        c.NumericAtt.Value = CDec(saParameter.AttDb)
        '★2019-03-28 GetDefault()で配置の関係上上書きされてしまう設定は個々に
        c.CheckAtt.Checked = saParameter.AttAuto
        c.CheckRbw.Checked = saParameter.RbwAuto
        c.CheckVbw.Checked = saParameter.VbwAuto
        c.CheckSweepTime.Checked = saParameter.SweepTimeAuto
        c.NumericSweepCount.Value = CDec(saParameter.SweepCount)
        ' In centre/span mode the start and stop are shown as centre and span. Example: start 100
        ' and stop 1000 give a centre of 550 and a span of 900.
        If c.CheckCenterSpan.Checked Then
            Dim cF0 As Decimal = CDec(saParameter.FreqStart)
            Dim spn As Decimal = CDec(saParameter.FreqStop)
            Dim band As Decimal = spn - cF0
            cF0 = (spn + cF0) / 2
            spn = band

            c.NumericStart.Text = CStr(cF0) & SaDef.Freq.Unit
            c.numericStop.Text = CStr(spn) & SaDef.Freq.Unit
        Else
            c.NumericStart.Text = saParameter.FreqStart & SaDef.Freq.Unit
            c.numericStop.Text = saParameter.FreqStop & SaDef.Freq.Unit
        End If
        c.NumericRefLevel.Value = CDec(saParameter.ReferenceLevelDbm)

        log.Write("★　ClassControlSA.ZeroSetup.End", Logging.Level.Errs)
    End Sub

    ''' <summary>
    ''' SA_Initialize... and Setting SA parametres through Control Panel
    ''' </summary>
    Public Sub Setup()
        Try
            ' Writing is skipped in LocalMode and for definitions marked NoControl; the read-back
            ' below always runs.
            If LocalMode = False AndAlso SaDef.NoControl = False Then
                ' TRIGGER Free running
                If IsNOP(SaDef.TRIGMODESET) = False Then
                    Clear()
                    ExecCommand(SaDef.TRIGABORT)
                    ExecCommand(SaDef.TRIGMODESET.Split(New Char() {","c})(0))
                End If
                SetParams()
            End If
            ' AskParams must follow SetParams because it fills SweepTms and TPoints, which the
            ' timing below and the CorrectData resize depend on.
            AskParams()

            ' Offline the expected sweep time is fixed at 3 s.
            nowSwtms = 3000
            If LiveMode Then
                ' 機種依存する可能性アリ
                Dim SwTimFr As Double
                '★1つの場合・修正
                nowSwtms = SweepTms * Math.Max(NVal(saParameter.SweepCount, 1), 1)

                If isTrigFree Then
                    SwTimFr = NVal(saParameter.TrigTimout, 0)
                    If SwTimFr > 0 Then
                        If saDefine.TrigTimout.Unit.ToUpper = "S" Then SwTimFr *= 1000.0
                        ' A trigger timeout in seconds is scaled to ms and added once per sweep.
                        ' Example: "2" s with 10 sweeps adds 20000 ms, giving 22000 in the example
                        ' above.
                        nowSwtms += SwTimFr * NVal(saParameter.SweepCount, 1)
                    End If
                End If
                Debug.Print("SweepTs=" & SweepTms.ToString)
                Debug.Print("nowSw t=" & nowSwtms.ToString)
            End If
            ' The driver timeout is reset to 10 s whatever the expected sweep time; scripts that
            ' need longer use "TIM NOW".
            ExecCommand("TIM " & 10000.ToString)
            ' Passing the property ByRef reads it through the getter, resizes the copy and writes
            ' it back through the setter. The setter accepts it because its length now equals
            ' TPoints. New elements are zero and apply no correction.
            Array.Resize(CorrectData, TPoints)

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' SWEEP COMMANDS
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Sweep()
        ' Offline sweeps do nothing; GetTrace and PeakSearch make up their data instead.
        If LiveMode = False Then Exit Sub
        AbortSA_ = False

        ' The definition's TrcMode_Auto value for the current trace mode picks the strategy: 1 is
        ' a single plain sweep, 6 to 10 are model-specific routines, and 8 first rewrites the
        ' trace mode. Anything else runs SweepCount plain sweeps after optional preparation.
        If SaDef.TrcMode_Auto(saParameter.TraceMode) = 1 Then
            Sweep_()
        ElseIf SaDef.TrcMode_Auto(saParameter.TraceMode) = 6 Then
            Sweep_R3361()
        ElseIf SaDef.TrcMode_Auto(saParameter.TraceMode) = 7 Then
            Sweep_RTO()
        ElseIf SaDef.TrcMode_Auto(saParameter.TraceMode) = 8 Then
            ExecCommand(SaDef.TRMODE(0)) ' wri Trace
            ExecCommand(SaDef.TRMODE(saParameter.TraceMode)) ' wri Clrw to StoreA
            Sweep_()
        ElseIf SaDef.TrcMode_Auto(saParameter.TraceMode) = 9 Then
            Sweep_R3132()
        ElseIf SaDef.TrcMode_Auto(saParameter.TraceMode) = 10 Then
            Sweep_DSA()
        Else
            Select Case SaDef.TrcMode_Auto(saParameter.TraceMode)
                ' Value 2 turns the averaging display off and on with raw writes, which bypass
                ' ExecCommand and its abort check.
                Case 2
                    Write(":DISP:WIND:TRACE:VAVG:STAT OFF")
                    Write(":DISP:WIND:TRACE:VAVG:STAT ON")
                Case 3
                    ExecCommand(SaDef.TRMODE(0)) ' wri Trace
                    ExecCommand(SaDef.TRMODE(saParameter.TraceMode)) ' wri Clrw to StoreA
                Case 4
                    ExecCommand(SaDef.TRMODE(0)) ' wri Trace
                    ExecCommand(SaDef.TRMODE(saParameter.TraceMode)) ' wri Clrw to StoreA
                ' Value 5 sweeps once in the first trace mode before switching to the selected
                ' mode, so it makes one sweep more than SweepCount.
                Case 5
                    ExecCommand(SaDef.TRMODE(0)) ' wri Trace
                    Sweep_()
                    ExecCommand(SaDef.TRMODE(saParameter.TraceMode)) ' wri Clrw to StoreA
            End Select
            Dim idx As Integer
            ' Example: SweepCount "3" gives three sweeps, and an abort between sweeps returns at
            ' once.
            For idx = 0 To CInt(saParameter.SweepCount) - 1
                If AbortSA_ = True Then Exit Sub
                Sweep_()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Wait to STB coming.
    ''' </summary>
    ''' <remarks>When using "WaitStb", set the "OPR 8" to SaDef.OPC 
    ''' Don't add the "*CLS". This will cause in R3130 to terminate the GP-IB command output.</remarks>
    Public Sub WaitStb()
        ' Polls the status byte every 100 ms until any of bits 3 through 7 is set (mask 248), for
        ' at most nowSwtms + 1000 ms. Unlike WaitQu2 it returns quietly on timeout. A reply that
        ' does not parse counts as 0 and keeps the loop going.
        If LiveMode = False Then Exit Sub
        Dim TimeS As Date = Now
        Dim elapTimeS As TimeSpan
        Dim TimeOutms As Double = nowSwtms + 1000
        Dim Stb As Integer = 0
        readString = "0"
        Do
            Try
                Write("*STB?")  ' 2019-04-25 Bug on STB
                '           *STB? will be "0Dh, 0Ah, 40h, 32h, 38h, 0Dh, 0Ah" @ R3132
                Read(readString)
                Stb = CInt(readString)
            Catch
                Stb = 0
            End Try
            If (Stb And 248) > 0 Then
                Exit Sub
            End If
            ' Pumping messages keeps the UI responsive and lets an abort button set AbortSA_
            ' during the wait.
            Application.DoEvents()
            elapTimeS = Now.Subtract(TimeS)
            Thread.Sleep(100)
            If AbortSA_ Then Exit Sub
        Loop While elapTimeS.TotalMilliseconds < TimeOutms

    End Sub

    ''' <summary>
    ''' 4SWPCNT分数値を取得するまで待機
    ''' </summary>
    Private Sub WaitBySweptCount()
        ' Polls the current sweep count every 10 ms until it reaches SweepCount, for at most ten
        ' times the expected sweep time, and ends quietly on timeout or abort. Offline it only
        ' waits out the timeout.
        Dim TimeS As Date = DateTime.Now
        Dim elapTimeS As TimeSpan
        Dim firstSt As String = String.Empty
        Dim secondSt As String = saParameter.SweepCount
        Dim ExpectedSweepCount As Integer = CInt(secondSt)
        Dim SweepCount As Integer
        Dim TimeOutms As Double = nowSwtms * 10



        Do
            If LiveMode Then
                Write(":SWE:COUN:CURR?")
                Read(firstSt)
                ' CInt throws on a reply that is not a number, and the exception leaves the wait.
                SweepCount = CInt(firstSt)
                ' Check on if SweepCount increased the same number of SWPCNT.
                If ExpectedSweepCount <= SweepCount Then
                    Exit Do
                End If
            End If

            Application.DoEvents()
            elapTimeS = DateTime.Now.Subtract(TimeS)
            Thread.Sleep(10)
            If AbortSA_ Then Exit Do
            If TimeOutms <= elapTimeS.TotalMilliseconds Then Exit Do
        Loop

    End Sub
    ''' <summary>
    ''' Wait to Query condition  is satisfied.
    ''' </summary>
    ''' <param name="Command">[Command],[Expected Response],[timeout in ms]</param>
    ''' <remarks>Modified to look for exact match. So, if anything is different than expected 
    ''' value, It will timeout even if it contains the expected value. It might cause problems
    ''' in future. </remarks>
    Public Sub WaitQu2(Command As String)
        ' The argument is "query,expected reply,timeout"; for example "*STB?,1,NOW". NOW means the
        ' expected sweep time but at least 10000 ms, DEF means 10000 ms, and anything else is
        ' milliseconds.
        If LiveMode = False Then Exit Sub
        Dim prm() As String = Command.Split(CType(",", Char))
        Dim nowTimeOut As Double
        Dim chk = prm(2).Trim.ToUpper
        Select Case chk
            Case "NOW"
                nowTimeOut = Math.Max(nowSwtms, 10000)  '処理時間が短い場合タイムアウトを長くする
            Case "DEF"
                nowTimeOut = 10000
            Case Else
                nowTimeOut = CInt(prm(2))
        End Select
        Debug.Print("TimeOutms=" & nowTimeOut.ToString)
        ' Adding in order to pass R3132 Sweep TimeOut Problem
        ' Originally it expected "512". However, R3132 response is "0" before the sweep is finished
        ' When checked the sweep END differently as saDefine.OPC condition, It woudl not cause TimeOut Errors at SwpTim I think.
        Dim TimeS As Date = Now
        ' Clearing the buffer first keeps a reply left over from an earlier command from matching
        ' before the first query returns.
        readString = ""
        Dim elapTimeS As TimeSpan
        Do
            Application.DoEvents()
            ' Elapsed time is taken before the sleep and query, so the last round can run about
            ' one poll past the timeout.
            elapTimeS = Now.Subtract(TimeS)
            Thread.Sleep(100)
            Try
                Write(prm(0).Trim) '*STB?
                Read(readString)
            Catch ex As Exception
                ' Something wrong with Coupled.
                ' Timeout counter along
            End Try
            ' Exact match after trimming the expected value only, so a reply with extra characters
            ' never matches and the wait ends in the error below.
            If readString = prm(1).Trim Then     'from ExecCommand(SaDef.OPC)
                ' Do BREAK
                Exit Sub
            End If
            ' The timeout operation with "Sweep" command is searching this until satisfies the condition.
            If AbortSA_ Then Exit Sub
        Loop While elapTimeS.TotalMilliseconds < nowTimeOut

        ' Raised as a VB error so callers see the timeout through the normal exception path, and
        ' ExecCommand logs it and sets LastErr.
        Err.Raise(-2147221503, "ClassControlSA", "Query TimeOut")


    End Sub

    ''' <summary>
    ''' SaDef.OPCが"STB"の場合のみWaitStb()を使うのはダメです。
    ''' 最初にSweep_()する前に*SRE 1がWRIされませんので、STB?の結果が"0"ですので。
    ''' もう一度、正常化してください。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Sweep_()
        ' Prepares the status registers when the OPC script relies on the status byte, triggers
        ' the sweep with EXESWEP, then runs the OPC script to wait for completion.
        If LiveMode = False Then Exit Sub

        Try
            If SaDef.OPC = "STB" Then
                Write("OPR 8")
                Write("*CLS")
            ElseIf SaDef.OPC = "STB2" Then
                Write("*SRE 248")
                Write("*ESE 1")
                Write("*CLS")
            End If
            ExecCommand(SaDef.EXESWEP)
            ExecCommand(SaDef.OPC.Split(New Char() {","c}))
        Catch ex As Exception
            ' On any failure the device is cleared. In trigger mode one specific error number
            ' falls back to a timed trigger sweep; every other error is rethrown.
            Clear()
            If isTriggMode AndAlso Err.Number = -2147221483 Then
                Sweep_Trig()
            Else
                Throw
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Sweeps by one immediate trigger, waits 1.5 sweep times and aborts the trigger.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Sweep_Trig()
        ' Allows one and a half sweep times. Example: SweepTms 200 sets a 300 ms timeout, fires
        ' the trigger, waits 300 ms and aborts the trigger. Errors only clear the device and are
        ' not reported.
        Try
            ExecCommand("TIM " & (SweepTms * 1.5).ToString)
            ExecCommand(SaDef.TRIGIMM)
            Wait(CInt(SweepTms * 1.5))
            ExecCommand(SaDef.TRIGABORT)
        Catch ex As Exception
            ' COUPLED Trouble during an EMI Test on R3132
            Clear()
        End Try
    End Sub
    ''' <summary>
    ''' Sweep for the R3361: polls the status byte after each sweep.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Sweep_R3361()
        If LiveMode = False Then Exit Sub
        Try
            ' Number of sweeps depends on trace mode: 1 for mode 0, SweepCount + 1 for mode 1, and
            ' SweepCount for the others.
            Dim SweepNum As Integer = CInt(saParameter.SweepCount)

            Write("AW")
            Write("SR")
            '  Clearing Y-Axis and trace Number, set point Number
            '   Define Min/Max
            Select Case saParameter.TraceMode
                Case 0 'NORMAL
                    SweepNum = 1
                Case 1 'AVG
                    Write("AG " & saParameter.SweepCount & "MZ")
                    SweepNum += 1
                Case 2 'MaxHold
                    Write("AM")
            End Select
            ' Two limits apply: each sweep may take SweepTms + 3000 ms, and all sweeps together
            ' SweepTms × SweepNum + 3000 ms from the start. Example: 500 ms and 11 sweeps give
            ' 3500 ms per sweep and 8500 ms in total.
            Dim SweepTms1 As Integer = CInt(SweepTms)
            Dim MaxWaiteTms As Integer = SweepTms1 * SweepNum
            SweepTms1 += 3000 ' Adding for Redy+1
            MaxWaiteTms += 3000 ' Adding for Redy+1
            Dim sbyt As Integer = 0
            Dim sbytPOS As Integer = 4
            Dim timeS As DateTime = Now
            Dim timeS2 As DateTime = Now
            For idx = 1 To SweepNum
                Write("S2")
                Write("SR")
                timeS2 = Now
                Do
                    If AbortSA_ Then Exit Sub
                    Thread.Sleep(100)
                    Spoll(sbyt)
                    ' After each sweep command the serial poll is read every 100 ms. Bit value 4
                    ' ends the wait for this sweep; otherwise the loop continues until bit 0 is
                    ' set or a limit raises an error.
                    If (sbyt And sbytPOS) = sbytPOS Then Exit Do
                    If Now.Subtract(timeS).TotalMilliseconds > MaxWaiteTms Then Err.Raise(-2147221503, "ClassControlSA.Sweep_R3361", "Sweep TimeOut(" & idx.ToString & ")")
                    If Now.Subtract(timeS2).TotalMilliseconds > SweepTms1 Then Err.Raise(-2147221503, "ClassControlSA.Sweep_R3361", "Sweep TimeOut(1)")
                Loop Until (sbyt And &H1) = &H1
            Next

        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Sweep for the R3132: polls the status byte after each sweep.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Sweep_R3132()
        If LiveMode = False Then Exit Sub
        Try
            Dim SweepNum As Integer = CInt(saParameter.SweepCount)

            ' Puts the trace and detector into a known state before the loop, with a 20 ms pause
            ' after the reset.
            SetModeR3132(20)

            Dim SweepTms1 As Integer = CInt(SweepTms)
            Dim MaxWaiteTms As Integer = SweepTms1 * SweepNum
            SweepTms1 += 3000 ' Adding for Redy+1
            ' Limits are SweepTms + 3000 per sweep and SweepTms × count + 5000 overall, both
            ' doubled in trace mode 3. Example: 400 ms and 5 sweeps give 3400 and 7000, or 6800
            ' and 14000 in mode 3.
            MaxWaiteTms += 5000 ' wait time doubled (worked on 1~2ms BW from 2.20M~3.685M MAX:1500ms but 3.685M~ took 2360ms. then it timed out.)
            If saParameter.TraceMode = 3 Then SweepTms1 *= 2 : MaxWaiteTms *= 2
            Dim sbyt As Integer = 0
            Dim sbytPOS As Integer = 128

            Dim timeS As DateTime = Now
            Dim timeS2 As DateTime = Now

            For idx = 1 To SweepNum

                Write("S2")
                Write("OPR 8")
                Write("TS")
                timeS2 = Now
                Do
                    If AbortSA_ Then Exit Sub
                    Thread.Sleep(100)
                    Spoll(sbyt)
                    ' Here bit value 128 of the serial poll marks the end of a sweep; bit 0 also
                    ' ends the loop, and either limit raises an error.
                    If (sbyt And sbytPOS) = sbytPOS Then Exit Do
                    If Now.Subtract(timeS).TotalMilliseconds > MaxWaiteTms Then Err.Raise(-2147221503, "ClassControlSA.Sweep_R3132", "Sweep TimeOut(" & idx.ToString & ")")
                    If Now.Subtract(timeS2).TotalMilliseconds > SweepTms1 Then Err.Raise(-2147221503, "ClassControlSA.Sweep_R3132", "Sweep TimeOut(1)")
                Loop Until (sbyt And &H1) = &H1
            Next

        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Preset setting for sweep
    ''' </summary>
    ''' <remarks> - for R3132 / checke R3132 works fine upto 3.685M BW with Avg150 160kHz RBW
    ''' when the RBW exceeded Narrow(~2.200M), it couldn't clear the trace at ONCE for every single sweep.
    ''' and there were different treatment for the amoung of points as well. ~230/231-1100. and others. Trace memory was different.
    ''' therefore, I made this Preset function due to the different treat of the memories.
    ''' </remarks>
    Private Sub SetModeR3132(Optional Waitms As Integer = 0)
        ' Turns averaging off and resets the trace before choosing the mode; modes 2 and 3 replace
        ' @@ in the mode command with SweepCount.
        ExecCommand(SaDef.AVEOFF)
        ExecCommand("WRI SR")
        Wait(Waitms)
        Select Case saParameter.TraceMode
            Case 0, 1 'NORMAL
                ExecCommand(SaDef.TRMODE(saParameter.TraceMode)) ' wri Clrw to StoreA
            Case 2, 3 'AVG
                Dim cmd As String = SaDef.TRMODE(saParameter.TraceMode)
                cmd = cmd.Replace("@@", saParameter.SweepCount)
                ExecCommand(cmd)
        End Select
        ExecCommand(SaDef.DETSET(saParameter.Detector))
        ' Only a point count of exactly "501" selects the short trace; any other value selects the
        ' long one.
        If saParameter.TracePoint = "501" Then
            ExecCommand("WRI TPS")
        Else
            ExecCommand("WRI TPL")
        End If
    End Sub
    ''' <summary>
    ''' Sweeps, then repeats the OPC query until bit 0x10 of the answer clears.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Sweep_RTO()
        If LiveMode = False Then Exit Sub
        Try
            ' After triggering, the OPC script is repeated until bit value 0x10 of the reply is
            ' clear. A reply that is not an integer throws out of the loop.
            ExecCommand(SaDef.EXESWEP)
            Dim loopSw As Boolean = False
            Do Until loopSw = True
                If AbortSA_ = True Then Exit Sub
                ExecCommand(SaDef.OPC.Split(New Char() {","c})) 'Trace?/Read
                ' Equivalent to STB
                loopSw = ((Integer.Parse(readString) And &H10) = 0)
                If loopSw = False Then
                    Wait(1)
                End If
            Loop
        Catch ex As Exception
            Throw
        End Try

    End Sub

    Private Sub Sweep_DSA()
        Dim s = SaDef.TRMODE(saParameter.TraceMode)
        Dim t0 = SaDef.TRMODE(0)
        ' When the selected trace mode uses the same command as the normal mode, no trace or
        ' detector commands are sent. Otherwise all traces are cleared, $$$ is replaced by the
        ' trace mode number and the detector is set again.
        If s = t0 Then
            ' TraceModeがNormalの時には無効
        Else
            Write(":TRAC:CLE:ALL")
            s = s.Replace("$$$", saParameter.TraceMode.ToString)
            ExecCommand(s)
            ExecCommand(SaDef.DETSET(saParameter.Detector))
        End If
        ExecCommand(SaDef.EXESWEP)
        ' Completion is judged by the device's own sweep counter rather than the OPC script.
        WaitBySweptCount()

        Return
    End Sub


    ''' <summary>
    ''' SA PeakSearch
    ''' </summary>
    ''' <param name="FreqHz">Freqency Value (Hz)</param>
    ''' <param name="LevelDbm">Level (dBm)</param>
    Public Sub PeakSearch(ByRef FreqHz As Double, ByRef LevelDbm As Double, Optional NextPeak As Boolean = False)
        Try
            If LiveMode Then
                ' 2019-04-13 Join command and parmeter into Ctrl file
                If NextPeak = False Then
                    ExecCommand(SaDef.MKRPEAK)
                Else
                    ExecCommand(SaDef.MKRNEXT)
                End If
                ExecCommand(SaDef.MKRFREQ)
                FreqHz = CDbl(readString)

                ExecCommand(SaDef.MKRLEVEL)
                LevelDbm = NVal(readString)

            Else
                ' Offline the peak is a random frequency between start and stop and a level 20 to
                ' 50 dB below the reference level.
                FreqHz = CDbl(saParameter.FreqStart) + (CDbl(saParameter.FreqStop) - CDbl(saParameter.FreqStart)) * Rnd()
                LevelDbm = CDbl(saParameter.ReferenceLevelDbm) - 20.0 - Rnd() * 30
            End If

        Catch ex As Exception
            Throw
        End Try
        If IsNothing(CorrFunc_) Then Exit Sub
        ' The correction is looked up in MHz; for example 150000000 Hz is passed as 150.
        LevelDbm = LevelDbm - CorrFunc_(FreqHz / mega)

    End Sub

    ''' <summary>
    ''' SA ReadLevel
    ''' </summary>
    ''' <param name="FreqHz">Freqency Value (Hz)</param>
    ''' <param name="LevelDbm">Level (dBm)</param>
    Public Sub ReadLevel(FreqHz As Double, ByRef LevelDbm As Double)
        Try
            If LiveMode Then
                ' The frequency is sent in Hz, for example " 150000000HZ" after the marker
                ' command, and converted to text with the current culture.
                ExecCommand(SaDef.MKRFREQSET & " " & FreqHz & "HZ")

                ExecCommand(SaDef.MKRLEVEL)
                LevelDbm = NVal(readString)

            Else

                ' Offline level is random, 20 to 50 dB below the reference level, as in
                ' PeakSearch.
                LevelDbm = CDbl(saParameter.ReferenceLevelDbm) - 20.0 - Rnd() * 30
            End If

            If IsNothing(CorrFunc_) Then Exit Sub
            LevelDbm = LevelDbm - CorrFunc_(FreqHz / mega)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Replace for the Trace Smartphone(QueryValue) as like as Previous Query
    ''' </summary>
    ''' <param name="Trace"></param>
    ''' <param name="Idx">Optional Setting for AddTime0 macro</param>
    Public Sub GetTrace(ByRef Trace() As Double, Optional Idx As Integer = 1)
        ' Sets the trace number used for $$$ and then reads the trace; the number stays in effect
        ' for later calls.
        TraceIdx = Idx
        GetTrace(Trace)
    End Sub

    ''' <summary>
    ''' SA GetTrace
    ''' </summary>
    ''' <param name="Trace">SA Trace Value (each points of X axis)</param>
    ''' Replace for the Trace Smartphone(QueryValue) as like as Previous Query
    ''' Created New Private Sub for CalcTraceData(ByRef Trace() As Double) in getTrace2-Cs ones.
    ''' Moved Timeout Adjustment into the Sweep()
    Public Sub GetTrace(ByRef Trace() As Double)
        Try
            If LiveMode Then

                ' $$$ in each GETTRACE command becomes the trace number. The script must end by
                ' running a CAL step, whose decoder fills traceData, which is then copied into the
                ' caller's array.
                Dim mults = SaDef.GETTRACE
                Dim cmds = New List(Of String)
                For i As Integer = 0 To mults.Length - 1
                    cmds.Add(mults(i).Replace("$$$", TraceIdx.ToString))
                Next
                mults = cmds.ToArray

                log.Write("#1635 GetTrace Command is (" & mults.ToString & ")", Logging.Level.Msg)

                ExecCommand(mults)
                ReDim Trace(traceData.Length - 1)
                Array.Copy(traceData, Trace, traceData.Length)
            Else
                ' Offline the trace has TracePoint points, each a random value up to 100 dB below
                ' the reference level, rounded to 2 decimals.
                Dim tp = CInt(saParameter.TracePoint)
                ReDim Trace(tp - 1)

                Dim r As Random = New Random()
                For i = 0 To tp - 1
                    Trace(i) = Math.Round(CDbl(saParameter.ReferenceLevelDbm) - r.NextDouble * 100, 2)
                Next
            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' SA GetTrace
    ''' </summary>
    ''' <param name="Trace">SA Trace Value(String)</param>
    Public Sub GetTrace(ByRef Trace As String, Optional Idx As Integer = 1)
        ' String overload of the trace number setter; behaves like the array version.
        TraceIdx = Idx
        GetTrace(Trace)
    End Sub

    ''' <summary>
    ''' SA GetTrace
    ''' </summary>
    ''' <param name="Trace">SA Trace Value(String)</param>
    Public Sub GetTrace(ByRef Trace As String)
        Try

            If LiveMode Then

                Dim mults = SaDef.GETTRACE
                Dim cmds = New List(Of String)
                Dim s As String
                For i As Integer = 0 To mults.Length - 1
                    s = mults(i)
                    s = s.Replace("$$$", TraceIdx.ToString)
                    cmds.Add(s)
                Next
                mults = cmds.ToArray

                log.Write("#1754 GetTrace Command is (" & mults.ToString & ")", Logging.Level.Msg)

                ExecCommand(mults)
                ' Returns the decoder's comma-joined, corrected text from readString rather than
                ' the raw device reply.
                Trace = readString
                System.Diagnostics.Debug.WriteLine("Trace Length = " & Trace.Split(New Char() {","c}).Length.ToString())
            Else
                ' Offline builds TracePoint comma-separated random values the same way the array
                ' overload does.
                Trace = ""
                Dim r As Random = New Random()
                For i = 0 To CInt(saParameter.TracePoint) - 1
                    If Trace IsNot Nothing AndAlso 0 < Trace.Length Then Trace &= ","
                    Trace &= CStr(Math.Round(CDbl(saParameter.ReferenceLevelDbm) - r.NextDouble * 100, 2))
                Next
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Trace Data Calculation Sub
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CalcTraceData()
        ' Decoder for a comma-separated text trace. Data with fewer than TracePoint - 1 values is
        ' rejected: readString becomes "Error" and traceData is emptied. Example: with 501 points,
        ' 500 values are accepted and 499 rejected.
        Dim sList As New List(Of String) ' make a String List
        Dim StrAry() As String = readString.Split(CType(",", Char)) 'array devided by ","
        If StrAry.Length < CInt(saParameter.TracePoint) - 1 Then
            ' エラー・受信したデータ数がおかしい
            readString = "Error"
            ReDim traceData(-1)
            Return
        End If
        Dim lTp As Integer = StrAry.Length - 1
        Dim val As Double = -100
        ReDim traceData(lTp)
        For idx = 0 To lTp  '= loop
            Try
                ' A value that fails to convert is logged and keeps the previous point's value, or
                ' -100 for the first point.
                val = CDbl(StrAry(idx)) - CorrectData(idx)
            Catch ex As Exception
                log.LogError("ClassControlSA.CalcTraceData - StrAry(" & idx.ToString & ")=" & StrAry(idx), ex)

            End Try
            traceData(idx) = val
            ' "###0.0##" keeps one to three decimals; -45.12345 is written as "-45.123" and -45 as
            ' "-45.0".
            sList.Add(traceData(idx).ToString("###0.0##"))

        Next
        readString = String.Join(",", sList.ToArray) ':Var sList change the Array (For trace data output)
    End Sub
    ''' <summary>
    ''' Trace Data Calculation Sub
    ''' </summary>
    Private Sub CalcTraceDataRIGOL()
        'DATA  RIGOL DSA1030A(12Byte Atari is'nt neaded) 
        readString = readString.Remove(0, 12)
        ' Same as Before
        CalcTraceData()
    End Sub
    ''' <summary>
    ''' Trace Data Calculation Sub
    ''' </summary>
    ''' <remarks>For a ADVANTEST R3162</remarks>
    Private Sub CalcTraceDataADV()
        ' Same acceptance rule as CalcTraceData, but each value is a raw integer scaled against
        ' the reference level.
        Dim sList As New List(Of String)
        Dim strAry() As String = readString.Split(CType(",", Char)) 'array devided by ","
        If strAry.Length < CInt(saParameter.TracePoint) - 1 Then
            ' エラー・受信したデータ数がおかしい
            readString = "Error"
            ReDim traceData(-1)
            Return
        End If
        Dim val As Double = -100
        Dim lTp As Integer = strAry.Length - 1
        ReDim traceData(lTp)
        For idx = 0 To lTp  '= loop
            Try
                ' Level = reference + (raw − 14592) / 128 − correction. Example: reference −10 and
                ' raw 14720 give −10 + 1 = −9 dB before correction.
                val = CDbl(saParameter.ReferenceLevelDbm) + (CInt(strAry(idx)) - 14592) / 128 - _correctData(idx)
            Catch ex As Exception
                log.LogError("ClassControlSA.CalcTraceDataADV - StrAry(" & idx.ToString & ")=" & strAry(idx), ex)
            End Try
            traceData(idx) = val
            sList.Add(traceData(idx).ToString("###0.0##"))

        Next
        readString = String.Join(",", sList.ToArray) ':Var sList change the Array (For trace data output)
    End Sub
    ''' <summary>
    ''' Binary trace of 2-byte words.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CalcTraceDataADV_AT()
        ' バイナリデータで出力するモード対応
        Dim Tpm1 As Integer = _tPoints - 1
        ' Reads exactly two bytes per point, so TPoints must match the device's point count; a
        ' failed read marks the trace as "Error" and empties traceData.
        Dim readBytes(_tPoints * 2 - 1) As Byte
        Try
            Read(readBytes)
        Catch ex As Exception
            readString = "Error"
            ReDim traceData(-1)
            log.LogError("ClassControlSA.CalcTraceDataADV_AT binary read error", ex)
            Return
        End Try
        Dim sList As New List(Of String)
        Dim val As Double = -100
        ReDim traceData(Tpm1)
        For idx = 0 To Tpm1
            Try
                ' Words are high byte first: bytes 57 and 0 give 57 × 256 + 0 = 14592, which maps
                ' to exactly the reference level in the formula below.
                Dim sBt1 As Integer = readBytes(idx * 2 + 0) * &H100 + readBytes(idx * 2 + 1)
                val = CDbl(saParameter.ReferenceLevelDbm) + (sBt1 - 14592) / 128 - _correctData(idx)
            Catch ex As Exception
                log.LogError("ClassControlSA.CalcTraceDataADV_AT - StrAry(" & idx.ToString & ")=" & readString, ex)
            End Try
            traceData(idx) = val
            sList.Add(traceData(idx).ToString("###0.0##"))
        Next
        readString = String.Join(",", sList.ToArray)
    End Sub
    ''' <summary>
    ''' Binary trace of 2-byte words, R3131 scale.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CalcTraceDataADV_R3131()
        ' バイナリデータで出力するモード対応
        Dim Tpm1 As Integer = _tPoints - 1
        Dim readBytes(_tPoints * 2 - 1) As Byte
        Try
            Read(readBytes)
        Catch ex As Exception
            readString = "Error"
            ReDim traceData(-1)
            log.LogError("ClassControlSA.CalcTraceDataADV_R3131 binary read error", ex)
            Return
        End Try
        Dim sList As New List(Of String)
        Dim val As Double = -100
        ReDim traceData(Tpm1)
        For idx = 0 To Tpm1
            Try
                Dim sBt1 As Integer = readBytes(idx * 2 + 0) * &H100 + readBytes(idx * 2 + 1)
                ' Level = reference + (raw − 3392) / 36 − correction. Example: raw 3428 gives
                ' reference + 1 dB.
                val = CDbl(saParameter.ReferenceLevelDbm) + (sBt1 - 3392) / 36 - _correctData(idx)
            Catch ex As Exception
                log.LogError("ClassControlSA.CalcTraceDataADV_R3131 - StrAry(" & idx.ToString & ")=" & readString, ex)
            End Try
            traceData(idx) = val
            sList.Add(traceData(idx).ToString("###0.0##"))
        Next
        readString = String.Join(",", sList.ToArray)
    End Sub
    ''' <summary>
    ''' One text value per point, R3361 scale.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CalcTraceDataADV_R3361()
        ' Each point is answered on its own line
        Dim Tpm1 As Integer = _tPoints - 1
        ' The device answers one value per read, so TPoints reads are made in turn; any failure
        ' rejects the whole trace.
        Dim Rd(Tpm1) As String
        Try
            For idx = 0 To Tpm1
                Read(Rd(idx))
            Next
        Catch ex As Exception
            readString = "Error"
            ReDim traceData(-1)
            log.LogError("ClassControlSA.CalcTraceDataADV_R3361 read error", ex)
            Return
        End Try
        Dim sList As New List(Of String)
        Dim val As Double = -100
        ReDim traceData(Tpm1)
        For idx = 0 To Tpm1
            Try
                Dim sBt1 As Integer = CInt(Rd(idx))
                ' Level = reference + (raw − 400) / 5 − correction. Example: raw 450 gives
                ' reference + 10 dB.
                val = CDbl(saParameter.ReferenceLevelDbm) + (sBt1 - 400) / 5 - _correctData(idx)
            Catch ex As Exception
                log.LogError("ClassControlSA.CalcTraceDataADV_R3361 - Rd(" & idx.ToString & ")=" & Rd(idx), ex)
            End Try
            traceData(idx) = val
            sList.Add(traceData(idx).ToString("###0.0##"))
        Next
        readString = String.Join(",", sList.ToArray)
    End Sub
    ''' <summary>
    ''' One text value per point, R3132 scale.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CalcTraceDataADV_R3132()
        ' Answer is expected to be separated by using the carrage return
        ' with ReadLine method.
        Dim Tpm1 As Integer = CInt(saParameter.TracePoint) - 1
        ' Unlike the other line-by-line decoder this one sizes itself from the TracePoint setting,
        ' not TPoints.
        Dim Rd(Tpm1) As String
        Try
            For idx = 0 To Tpm1
                Read(Rd(idx))
            Next
        Catch ex As Exception
            readString = "Error"
            ReDim traceData(-1)
            log.LogError("ClassControlSA.CalcTraceDataADV_R3132 read error", ex)
            Return
        End Try
        Dim sList As New List(Of String)
        Dim val As Double = -100
        ReDim traceData(Tpm1)
        For idx = 0 To Tpm1
            Try
                Dim sBt1 As Integer = CInt(Rd(idx))
                ' Same scale as CalcTraceDataADV: raw 14720 with reference −10 gives −9 dB.
                val = CDbl(saParameter.ReferenceLevelDbm) + (sBt1 - 14592) / 128 - _correctData(idx)
            Catch ex As Exception
                log.LogError("ClassControlSA.CalcTraceDataADV_R3132 - Rd(" & idx.ToString & ")=" & Rd(idx), ex)
            End Try
            traceData(idx) = val
            sList.Add(traceData(idx).ToString("###0.0##"))
        Next
        readString = String.Join(",", sList.ToArray)
    End Sub

    ''' <summary>
    ''' Trace Data Calculation Sub
    ''' </summary>
    ''' <remarks>For a ANRITSU SPECTRAL ANALYZER</remarks>
    Private Sub CalcTraceData_MS266x()
        ' Same acceptance rule as CalcTraceData, but each value is in hundredths of a dB.
        Dim sList As New List(Of String)
        Dim StrAry() As String = readString.Split(CType(",", Char)) 'array devided by ","
        If StrAry.Length < CInt(saParameter.TracePoint) - 1 Then
            ' エラー・受信したデータ数がおかしい
            readString = "Error"
            ReDim traceData(-1)
            System.Diagnostics.Debug.Print("Error-0")
            Return
        End If
        Dim val As Double = -100
        Dim lTp As Integer = StrAry.Length - 1
        ReDim traceData(lTp)

        For idx = 0 To lTp  '= loop
            Try
                ' Example: "-4512" becomes −45.12 before correction.
                val = CDbl(StrAry(idx)) / 100 - _correctData(idx)
            Catch ex As Exception
                log.LogError("ClassControlSA.CalcTraceData - StrAry(" & idx.ToString & ")=" & StrAry(idx), ex)
                System.Diagnostics.Debug.Print("Error-1")
            End Try
            traceData(idx) = val
            sList.Add(traceData(idx).ToString("###0.0##"))

        Next
        readString = String.Join(",", sList.ToArray)
        System.Diagnostics.Debug.Print(readString)
    End Sub

    Private Sub CalcTraceData_MS2721()
        ' Skips a fixed 6-character header, then decodes the rest as comma-separated text.
        readString = readString.Substring(6)
        ' Same as Before
        CalcTraceData()
    End Sub

    Private Sub CalcTraceDataTK_RSA()
        Dim lTp As Integer = TPoints - 1
        Dim traceData2 As Double()
        Dim afterList As New List(Of String)
        Try
            ' Binary trace read as little-endian values by the driver. Output is written with
            ' three fixed decimals ("F3") rather than the shorter format the other decoders use.
            SetEndian("LITTLE")
            traceData2 = ReadBinary()
        Catch ex As Exception
            readString = "Error"
            ReDim traceData(-1)
            log.LogError("ClassControlSA.CalcTraceDataTK_RSA binary read error", ex)
            Return
        End Try
        ReDim traceData(lTp)
        For idx = 0 To lTp  '= loop
            traceData(idx) = traceData2(idx) - _correctData(idx)
            afterList.Add(traceData(idx).ToString("F3"))

        Next
        readString = String.Join(",", afterList.ToArray)
    End Sub

    Private Sub CalcTraceDataRIGOL_DSA()
        ' Requests the trace as 32-bit floats in a block "#" + digit count + length digits + data.
        ' Example: "#42004" for 501 points: the digit 4 puts data at byte 4 + 2 = 6, and 2004 =
        ' 501 × 4 bytes.
        Write("FORM REAL,32")
        ' TraceIdx
        Write("TRAC? TRACE" & TraceIdx.ToString)
        Dim n = CInt(saParameter.TracePoint)
        ' Buffer holds four bytes per point plus header room.
        Dim r(100 + 4 * n) As Byte

        Read(r)
        ReDim traceData(n - 1)
        ' #<len><data>
        Dim top = Int32.Parse(Chr(r(1))) + 2 ' #,num data
        For i As Integer = 0 To traceData.Length - 1
            Dim top2 = i * 4 + top
            Dim RowByte() As Byte = {r(top2 + 0), r(top2 + 1), r(top2 + 2), r(top2 + 3)}
            ' BitConverter uses the host's byte order for each 4-byte group.
            Dim Val1 As Double = BitConverter.ToSingle(RowByte, 0) ' = num data
            Dim Val2 As Double = CorrectData(i) ' = dB correct
            Dim Val3 As Double = Val1 - Val2 ' = SA Initial Value
            traceData(i) = Val3 ' Trace Initial Value
            ' SA Setting Value = Initial Value - dB Correct

        Next
        ' readString => ','
        readString = String.Join(",", Array.ConvertAll(traceData, Function(t) t.ToString("###0.0##")))
    End Sub

    ''' <summary>
    ''' Waits at least one 5 ms round even for zero or negative times, pumps messages in between,
    ''' and returns early once an abort is pending.
    ''' </summary>
    Public Sub Wait(ms As Integer)
        'wait function
        Dim TimeS As Date = DateTime.Now
        Dim elapTimeS As TimeSpan

        Do
            Application.DoEvents()
            elapTimeS = Now.Subtract(TimeS)
            Thread.Sleep(5)
            If AbortSA_ Then Exit Sub
        Loop While elapTimeS.TotalMilliseconds < ms

    End Sub
    Private Sub SetParams()
        '非サンプル
        Debug.WriteLine("## SetParams Enter ------")

        ' Setting AC / DC coupling.
        If saParameter.FreqDCcoupl Then
            ' Writes settings in a fixed order: coupling, frequency, reference and attenuation,
            ' bandwidths, sweep time, trace and detector, sweep count, points, preamp,
            ' single-sweep mode, extra command, then trigger.
            ExecCommand(SaDef.DCCOUPLE)
        Else
            ExecCommand(SaDef.ACCOUPLE)
        End If
        Dim AutoCmdEnabled As Boolean = True
        ' Setting FREQUENCY
        If (IsNOP(SaDef.FreqC) = False) AndAlso (IsNOP(SaDef.FreqSPAN) = False) AndAlso saParameter.FreqStart = saParameter.FreqStop Then
            Debug.WriteLine("## SetParams ZeroSpan Yes ------")
            ExecCommand(SaDef.FreqSPAN & " 0Hz")
            ExecCommand(SaDef.FreqC & " " & saParameter.FreqStart & SaDef.Freq.Unit) '2020-07-10 
            AutoCmdEnabled = False
        Else
            Debug.WriteLine("## SetParams ZeroSpan No  ------")
            If SaDef.FreqCS IsNot Nothing Then
                If saParameter.FreqCheckCS Then
                    ' Start and stop are sent as centre and span, for example 100 and 1000 become
                    ' 550 and 900, whenever the model has centre/span commands and the user chose
                    ' that mode.
                    Dim cF0 As Decimal = Frequency.Parse(saParameter.FreqStart).Hz
                    Dim spn As Decimal = Frequency.Parse(saParameter.FreqStop).Hz
                    Dim band As Decimal = spn - cF0
                    cF0 = (spn + cF0) / 2
                    spn = band
                    ExecCommand(SaDef.FreqCS(0) & " " & cF0.ToString & SaDef.Freq.Unit)
                    ExecCommand(SaDef.FreqCS(1) & " " & spn.ToString & SaDef.Freq.Unit)
                Else
                    ExecCommand(SaDef.FreqA & " " & saParameter.FreqStart & SaDef.Freq.Unit)
                    ExecCommand(SaDef.FreqB & " " & saParameter.FreqStop & SaDef.Freq.Unit)
                End If
            Else
                ExecCommand(SaDef.FreqA & " " & saParameter.FreqStart & SaDef.Freq.Unit)
                ExecCommand(SaDef.FreqB & " " & saParameter.FreqStop & SaDef.Freq.Unit)
            End If
        End If
        'SET REFERENCE LEVEL
        ExecCommand(SaDef.ATTAUTO)
        ' The unit is passed as Parm, so it is appended only when REFSET is a WR2 command.
        ExecCommand(SaDef.REFSET & " " & saParameter.ReferenceLevelDbm, SaDef.Ref.Unit)

        ' SET ATTENUATION
        If saParameter.AttAuto = False Then
            Try
                ExecCommand(SaDef.ATTSET & " " & saParameter.AttDb, SaDef.Att.Unit)
            Catch ex As Exception
                log.LogError("ControlSA.Setup:AttSet", ex)
            End Try
        End If

        ' SET RESOLUTION BANDWIDTH
        If saParameter.RbwAuto Then
            If AutoCmdEnabled Then
                ExecCommand(SaDef.RBWAUTO)
            End If
        Else
            Try
                ' CmdNot turns the auto command into its opposite before the manual value is sent;
                ' for example "WRI :BAND:AUTO ON" becomes "WRI :BAND:AUTO OFF".
                If AutoCmdEnabled Then ExecCommand(CmdNot(SaDef.RBWAUTO), "")
                ExecCommand(SaDef.RBWSET & " " & saParameter.Rbw & SaDef.Rbw.Unit)
            Catch ex As Exception
                log.LogError("ControlSA.Setup:RbwSet", ex)
            End Try
        End If

        ' SET VIDEO BANDWIDTH
        If saParameter.VbwAuto Then
            ExecCommand(SaDef.VBWAUTO)
        Else
            Try
                '  Some devices FmAttAuto is included to VBW 
                '  such as PBL8001
                ExecCommand(CmdNot(SaDef.VBWAUTO))
                ExecCommand(SaDef.VBWSET & " " & saParameter.Vbw & SaDef.Vbw.Unit)
            Catch ex As Exception
                log.LogError("ControlSA.Setup:VbwSet", ex)
            End Try
        End If

        If SaName <> "N522xB" Then
            ' SET SWEEP TIME
            If saParameter.SweepTimeAuto Then
                If AutoCmdEnabled Then
                    ExecCommand(SaDef.SWTAUTO)
                End If
            Else
                Try
                    ' The sweep time is always sent with an "MS" suffix, so SweepTimeS must hold
                    ' milliseconds here.
                    ExecCommand(SaDef.SWTSET & " " & saParameter.SweepTimeS & "MS")
                Catch ex As Exception
                    log.LogError("ControlSA.Setup:SwtSet", ex)
                End Try
            End If
        End If

        If SaName <> "R3132" Then
            ' SET AVEROFF
            If IsNOP(SaDef.SWTSET) Then
                'call now And asign SWT value
                SweepTms0 = MeasSweepTms()
            End If

            ExecCommand(SaDef.AVEOFF)
            ' SET TRACE Mode
            If SaDef.Trcch > 0 Then
                Dim ts = 1
                Dim id() = saParameter.DetectorN
                Dim itm() = saParameter.TraceModeN
                For r As Integer = 0 To 5
                    If IsNothing(saParameter.TraceModeCode(r)) Then
                        Continue For
                    Else
                        Dim m1 = SaDef.DETSET(0)
                        Dim m2 As String
                        Dim posi As Integer
                        m2 = SaDef.DETSET(id(r))
                        posi = m1.IndexOf("$$$")
                        ' $$$ is replaced only when it appears after the first character of the
                        ' normal detector command.
                        If posi > 0 Then
                            m2 = m2.Replace("$$$", ts.ToString)
                        End If
                        Dim comd = m2
                        If saParameter.TraceModeCode(r) = SaDef.TrcBlank Then
                            m1 = RemoveParam(SaDef.TRMODE(0)) & " " & SaDef.TrcBlank
                        Else
                            m1 = SaDef.TRMODE(itm(r))
                        End If
                        posi = m1.IndexOf("$$$")
                        If posi > 0 Then
                            m2 = m1.Replace("$$$", ts.ToString)
                        Else
                            m2 = m1
                        End If

                        ExecCommand(m2)

                        ' Blank traces get no detector command.
                        If m2.IndexOf(SaDef.TrcBlank) < 0 Then
                            ExecCommand(comd)
                        End If
                        ts += 1

                    End If
                Next
            Else
                ExecCommand(SaDef.TRMODE(saParameter.TraceMode))
                ExecCommand(SaDef.DETSET(saParameter.Detector))
            End If

            ' SET SWEEP COUNT
            ' No SWPCNT change at MS2721A except for the trace mode 2
            If Me.SaDef.Name <> "MS2721A" OrElse saParameter.TraceMode = 2 Then
                ExecCommand(SaDef.SWCNTSET & " " & saParameter.SweepCount)
            End If

            ' SET TRACE POINT
            If saDefine.Points2 Is Nothing OrElse saDefine.Points2.Length = 0 Then
                ExecCommand(SaDef.POINTSET & " " & saParameter.TracePoint)
            Else
                ' The Points2 form is prefixed with "P"; AskParams strips that first character
                ' when reading it back.
                ExecCommand(SaDef.POINTSET & " P" & saParameter.TracePoint2)
            End If

        Else
            ' The R3132 definition skips sweep count and points here and uses SetModeR3132
            ' instead.
            SetModeR3132()
        End If

        ' SET PREAMP
        If saDefine.PrAmp > 0 Then  '  1 or 2
            Select Case saParameter.PreAmp
                Case 0
                    ExecCommand(SaDef.PREAMPOFF)
                Case 1
                    ExecCommand(SaDef.PREAMPON1)
                Case 2
                    ExecCommand(SaDef.PREAMPON2)
            End Select
        End If

        ' SET SINGLE MODE
        ExecCommand(SaDef.SWPSNG)

        ' add for ADD COMMAND SET - 2020-12-16
        If saParameter.AddCommand <> String.Empty AndAlso saParameter.AddCommand <> "NOP" Then
            ExecCommand("WRI " & saParameter.AddCommand)
        End If


        ' SET TRIGGER  Change for 2018 and issue about Trigger
        isTriggMode = If(SaDef.TrigMode Is Nothing OrElse SaDef.TrigMode.Length = 0, False, True)
        isTrigFree = True
        If isTriggMode AndAlso IsNOP(SaDef.TRIGMODESET) = False Then
            ' The selected trigger mode's position indexes the comma-separated mode and slope
            ' command lists. A mode not found counts as position 0, which is free run.
            Dim posi As Integer = GetIndex(saDefine.TrigMode, saParameter.TrigMode)
            isTrigFree = (posi = 0)
            Dim s1() As String = SaDef.TRIGMODESET.Split(CType(",", Char))
            Dim s2() As String = SaDef.TRIGSLOPESET.Split(CType(",", Char))

            ExecCommand(s1(posi))
            If isTrigFree = False Then
                ExecCommand(s2(posi) & " " & saParameter.TrigSlope)
                ' Only level-based trigger modes get a level; a delay is sent when the model
                ' defines a delay command.
                If saParameter.TrigMode = "VIDEO" OrElse saParameter.TrigMode = "IFPOW" OrElse saParameter.TrigMode = "INP" Then
                    ' LEVEL
                    ExecCommand(SaDef.TRIGLEVELSET & " " & saParameter.TrigLevel)
                End If
                If SaDef.TRIGDELAYSET <> "" AndAlso SaDef.TRIGDELAYSET <> "NOP" Then
                    ' DELAY
                    ExecCommand(SaDef.TRIGDELAYSET & " " & saParameter.TrigDelay & SaDef.TrigDelay.Unit)
                End If
            End If

        End If
        Debug.WriteLine("## SetParams Exit ------")
    End Sub
    ''' <summary>
    ''' SetParams Sub is not continual because of AskParams is not called, but in the R3132, it copes with in MEAS code.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AskParams()
        ' Reads the device state back into saParameter and the read-only properties. Offline it
        ' only converts the stored strings. Any failure is rethrown, so a reply that does not
        ' parse aborts the rest of the read-back.
        log.Write("★　ClassControlSA.AskParams", Logging.Level.Errs)
        ' 2019-04-24 Ask response might be an error sometimes. so added try catch to protect
        Debug.WriteLine("## AskParams Enter ------")
        Try
            If LiveMode Then


                ' Setting FREQUENCY
                saParameter.FreqStart = AskParam(SaDef.FreqA, Function(i As String) (Double.Parse(i) / mega)).ToString
                saParameter.FreqStop = AskParam(SaDef.FreqB, Function(i As String) (Double.Parse(i) / mega)).ToString
                ' FreqCsとFreqC or FreqSpanの同時発行がダメなのか、Javaではかまわず送信的なImplementationになってるので実機で調査
                ' 実機（RTO)では同時発行でも応答があるようなのでやらないと思われる
                ' Setting AC / DC coupling.

                If (SaDef.DCCOUPLE <> "") AndAlso (SaDef.DCCOUPLE <> "NOP") Then
                    ' RemoveParam strips the "DC" argument so the command can be asked; the flag
                    ' is True only when the answer is exactly DC.
                    saParameter.FreqDCcoupl = AskParam(RemoveParam(SaDef.DCCOUPLE), Function(i As String) (i = DC))
                End If
                ' Response like with trailing extra characters and line feed code so it trimed with Response.Split(New Char()
                'SET REFERENCE LEVEL
                saParameter.ReferenceLevelDbm = AskParam(SaDef.REFSET, Function(i As String) Double.Parse(i)).ToString

                ' SET ATTENUATION
                If Not IsNOP(SaDef.ATTSET) Then
                    ' When the model has no attenuation command, AttDb keeps its earlier value and
                    ' that is what is written back.
                    AttDb = AskParam(SaDef.ATTSET, Function(i As String) Double.Parse(i))
                    saParameter.AttAuto = AskParam(RemoveParam(SaDef.ATTAUTO), Function(i As String) IsON(i))
                End If
                saParameter.AttDb = AttDb.ToString

                'SET RESOLUTION BANDWIDTH
                RbwkHz = AskParam(SaDef.RBWSET, Function(i As String) Double.Parse(i) / kilo)
                saParameter.Rbw = RbwkHz.ToString

                saParameter.RbwAuto = AskParam(RemoveParam(SaDef.RBWAUTO), Function(i As String) IsON(i))

                'SET VIDEO BANDWIDTH
                VbwkHz = AskParam(SaDef.VBWSET, Function(i As String) Double.Parse(i) / kilo)
                saParameter.Vbw = VbwkHz.ToString
                ' An auto command ending in "OFF" is inverted: an "OFF" or "0" answer means auto
                ' is on.
                If (Right(SaDef.VBWAUTO, 3) = "OFF") Then
                    saParameter.VbwAuto = AskParam(RemoveParam(SaDef.VBWAUTO), Function(i As String) IsOFF(i))
                Else
                    saParameter.VbwAuto = AskParam(RemoveParam(SaDef.VBWAUTO), Function(i As String) IsON(i))
                End If

                'SET SWEEP TIME
                If SaDef.SWTSET <> "" AndAlso SaDef.SWTSET <> "NOP" Then
                    ' Sweep time is read in seconds and kept in ms; 0.05 becomes 50, stored as
                    ' SweepTimeS "50".
                    SweepTms = AskParam(SaDef.SWTSET, Function(i As String) (Double.Parse(i)))
                    SweepTms *= 1000.0

                    If Not IsNOP(SaDef.SWTAUTO) Then
                        saParameter.SweepTimeAuto = AskParam(RemoveParam(SaDef.SWTAUTO), Function(i As String) IsON(i))
                    End If
                Else
                    ' Without a sweep-time command the measured time from SetParams is used and
                    ' auto is assumed, except for NoControl models.
                    SweepTms = SweepTms0
                    saParameter.SweepTimeAuto = True
                    '↓Support for RTO(NOP,AUTO)
                    If SaDef.NoControl Then saParameter.SweepTimeAuto = False
                End If

                saParameter.SweepTimeS = SweepTms.ToString("F0")

                log.Write("★　ClassControlSA.AskParams(2)", Logging.Level.Errs)

                If SaName = "R3132" Then
                    saParameter.Detector = AskParam("WRI DET", Function(i As String) Integer.Parse(i))
                    Dim param As Integer = AskParam("WRI TA", Function(i As String) Integer.Parse(i))

                    ' The last digit of the trace answer selects the mode: 3 → 1, 5 → 2, 6 → 3,
                    ' anything else → 0. A point answer of 0 means 501 points, any other means
                    ' 1001.
                    Select Case param Mod 10
                        Case 3
                            saParameter.TraceMode = 1
                        Case 5
                            saParameter.TraceMode = 2
                        Case 6
                            saParameter.TraceMode = 3 'Average
                        Case Else
                            saParameter.TraceMode = 0 'Clear Write or Not
                    End Select

                    param = AskParam("WRI HS", Function(i As String) Integer.Parse(i))
                    saParameter.PreAmp = param

                    param = AskParam("WRI TP", Function(i As String) Integer.Parse(i))
                    If param = 0 Then
                        saParameter.TracePoint = "501"
                        TPoints = 501
                    Else
                        saParameter.TracePoint = "1001"
                        TPoints = 1001
                    End If
                ElseIf SaName = "N522xB" Then
                    ' Judge "Trace Mode"
                    ExecCommand("QUE :CALC:HOLD:TYPE?")
                    Dim holdtype As String = readString
                    ExecCommand("QUE :SENS:AVER?")
                    Dim Aver As String = readString
                    ' Averaging off with hold off means mode 0, hold on means mode 1; averaging on
                    ' means mode 2.
                    If Aver = "0" OrElse Aver = "OFF" Then
                        ' Norml or Clear Write
                        If holdtype = "OFF" Then
                            ' Normal(0)=MIN.MAX
                            saParameter.TraceMode = 0
                        Else
                            ' Clear Write(1)
                            saParameter.TraceMode = 1
                        End If
                    Else
                        ' Averaging
                        saParameter.TraceMode = 2
                    End If

                    saParameter.SweepTimeAuto = True ' ON

                    'SET SWEEP COUNT
                    saParameter.SweepCount = AskParam(SaDef.SWCNTSET, Function(i As String) Double.Parse(i)).ToString
                    'Get Trace Points
                    TPoints = AskParam(SaDef.POINTSET, Function(i As String) Integer.Parse(i))
                    saParameter.TracePoint = TPoints.ToString
                Else
                    'SET TRACE Mode
                    If SaDef.Trcch > 0 Then
                        ' 2019-04-25 Support for R3132 AFL40 on ver 1027hr
                        Dim ts = 1              ' add for DSA Name is $$$
                        Dim id = saParameter.DetectorN
                        Dim itm = saParameter.TraceModeN

                        ' Asks each trace's mode and detector, numbering $$$ from 1. GetIndex2
                        ' gives −1 for an unknown mode, which is kept except for the first trace,
                        ' where it becomes 0.
                        For r As Integer = 0 To SaDef.Trcch
                            Dim m1 = SaDef.DETSET(id(r))
                            Dim m2, m3 As String
                            Dim posi As Integer
                            m3 = SaDef.DETSET(0)
                            posi = m3.IndexOf("$$$")
                            If posi > 0 Then
                                m2 = m1.Replace("$$$", ts.ToString)
                            Else
                                m2 = m1
                            End If
                            m1 = SaDef.TRMODE(0)
                            'Adding for R3132
                            Dim posi1 As Integer = m1.IndexOf("$$$")
                            If posi1 > 0 Then
                                m3 = m1.Replace("$$$", ts.ToString)
                            Else
                                m3 = m1
                            End If
                            ' Definitions whose name contains GSP9330 are not queried; their
                            ' stored modes are kept.
                            If SaName.IndexOf("GSP9330") < 0 Then
                                '' Ask Trace Mode
                                itm(r) = GetIndex2(SaDef.TRMODE, AskParam(RemoveParam(m3), Function(s As String) s))
                                '' Ask Det Mode
                                id(r) = GetIndex(SaDef.DETSET, AskParam(RemoveParam(m2), Function(s As String) s))
                                saParameter.DetectorN(r) = id(r)
                            End If
                            If r = 0 Then
                                If itm(r) = -1 Then itm(r) = 0
                            End If
                            ts += 1
                            saParameter.TraceModeN(r) = itm(r)

                            Debug.WriteLine("##   AskParams [Trcch] --- [" & itm(r).ToString & "]")
                        Next
                    Else
                        ' Ask Trace Mode
                        saParameter.TraceMode = GetIndex(SaDef.TRMODE, AskParam(RemoveParam(SaDef.TRMODE(saParameter.TraceMode)), Function(i As String) i))
                        '' Ask Det Mode
                        saParameter.Detector = GetIndex(SaDef.DETSET, AskParam(RemoveParam(SaDef.DETSET(saParameter.Detector)), Function(i As String) i))
                        saParameter.DetectorN(0) = saParameter.Detector
                        saParameter.TraceModeN(0) = saParameter.TraceMode
                        Debug.WriteLine("##   AskParams [TraceMode]2 ---")
                    End If

                    'SET SWEEP COUNT
                    If SaDef.SWCNTSET Is Nothing Then
                        saParameter.SweepCount = "1" 'Override
                    Else
                        saParameter.SweepCount = AskParam(SaDef.SWCNTSET, Function(i As String) Double.Parse(i)).ToString
                    End If

                    ' SET PREAMP
                    If SaDef.PREAMPOFF <> "NOP" Then
                        ' PreAmp becomes 0, 1 if the first stage answers ON, or 2 when a two-stage
                        ' model also confirms the second stage.
                        Dim rc As Integer = 0
                        If AskParam(RemoveParam(SaDef.PREAMPOFF), Function(i As String) IsON(i)) Then
                            rc += 1
                        End If
                        If rc = 1 AndAlso SaDef.PrAmp = 2 Then ' 1 or 2
                            ' ★2020-08-20 SPA-AddToSDEF
                            ' PREAMPON2の設定用Avoide
                            If SaDef.PREAMPON2.Contains(":INP:GAIN 30") Then    '1907SDEF
                                If AskParam("WRI :INP:GAIN", Function(i As String) (i = "30")) Then
                                    rc += 1
                                End If
                            Else
                                If AskParam("WRI :SENS:POW:GAIN:BAND", Function(i As String) (i = "FULL")) Then
                                    rc += 1
                                End If
                            End If
                        End If
                        saParameter.PreAmp = rc
                    End If

                    ' SET TRACE POINT
                    If SaDef.POINTSET <> "NOP" Then
                        If saDefine.Points2 Is Nothing OrElse saDefine.Points2.Length = 0 Then
                            TPoints = AskParam(SaDef.POINTSET, Function(i As String) Integer.Parse(i))
                            ' An answer below 10 is treated as unusable and the configured point
                            ' count is kept.
                            If TPoints < 10 Then
                                TPoints = CInt(saParameter.TracePoint)
                                ' エラー処理のイメージ
                            Else
                                saParameter.TracePoint = TPoints.ToString
                            End If

                        Else
                            Dim Pts As String = AskParam(SaDef.POINTSET, Function(i As String) Sonomama(i))
                            saParameter.TracePoint2 = Pts.Substring(1)
                            TPoints = CInt(saParameter.TracePoint2)
                        End If
                    Else
                        ' Trace mode 7 has no point query, so a full sweep and trace read are made
                        ' and the values counted; otherwise the stored point count is trusted.
                        If SaDef.TrcMode_Auto(saParameter.TraceMode) = 7 Then ' RTO is one Query for binary data
                            Dim chkstr As String = String.Empty
                            Sweep()
                            Me.GetTrace(chkstr)
                            Dim chkary() As String = chkstr.Split(CChar(","))
                            Dim trdum() As Double = Array.ConvertAll(chkary, Function(s) Double.Parse(s))
                            TPoints = trdum.Length
                            saParameter.TracePoint = TPoints.ToString
                        Else
                            TPoints = CInt(saParameter.TracePoint)
                        End If

                    End If
                    log.Write("★　ClassControlSA.AskParams(2).Else.End", Logging.Level.Errs)

                End If

                ' TRIGGER NEED FOR R3162/3165 2018
                If SaDef.TrigMode IsNot Nothing AndAlso SaDef.TrigMode.Length > 0 AndAlso IsNOP(SaDef.TRIGMODESET) = False Then
                    ' DSA=Realize...Because of Button Command Response in order of the buttons from right above.
                    ' So, treat for it.
                    If SaDef.Name.Contains("RSA60") Then

                        ' For RSA60 models: if the answer to the free-run command disagrees with
                        ' SweepTimeAuto, the first (free-run) trigger mode is stored; otherwise
                        ' mode, slope, level and delay are read back.
                        If saParameter.SweepTimeAuto <> AskParam(RemoveParam(SaDef.TRIGMODESET.Split(New Char() {","c})(0)), Function(i As String) IsON(i)) Then 'SET
                            saParameter.TrigMode = SaDef.TrigMode(0) 'FREE never the trigger mode On
                        Else
                            saParameter.TrigMode = AskParam("WRI " & RemoveParam(SaDef.TRIGMODESET.Split(New Char() {","c})(2).Split(New Char() {";"c})(1)), Function(i As String) i) 'SET Choose the Trigger Mode
                            Dim idx As Integer = Array.FindIndex(SaDef.TrigMode, Function(j As String) (j.Contains(saParameter.TrigMode))) ':Mode idx
                            saParameter.TrigSlope = AskParam(SaDef.TRIGSLOPESET.Split(New Char() {","c})(idx), Function(i As String) i)
                            If saParameter.TrigMode <> "EXT" Then saParameter.TrigLevel = AskParam(SaDef.TRIGLEVELSET, Function(i As String) Double.Parse(i)).ToString
                            If IsNOP(SaDef.TRIGDELAYSET) = False Then
                                saParameter.TrigDelay = AskParam(SaDef.TRIGDELAYSET, Function(i As String) Double.Parse(i)).ToString
                                ' Because of the Digital Sa with unit changes automitically
                                If SaDef.TrigDelay.Unit = "ms" Then
                                    saParameter.TrigDelay = (CDbl(saParameter.TrigDelay) * 1000).ToString
                                End If
                            End If
                        End If

                    Else

                        'SET Choose the Trigger Mode
                        Dim gets As String = AskParam(RemoveParam(SaDef.TRIGMODESET.Split(New Char() {","c})(0)), Function(i As String) i)
                        ' Short answers are mapped to the stored mode names; unknown answers count
                        ' as free run.
                        Select Case gets
                            Case "IMM"
                                gets = "FREE"
                            Case "EXT"
                                gets = "EXT"
                            Case "VID"
                                gets = "VIDEO"
                            Case "IFP"
                                gets = "IFPOW"
                            Case Else
                                gets = "FREE"
                        End Select
                        ' SAパラメータにセット
                        saParameter.TrigMode = gets
                        Dim idx As Integer = Array.FindIndex(SaDef.TrigMode, Function(j As String) (j.Contains(saParameter.TrigMode))) ':Mode idx
                        gets = AskParam(SaDef.TRIGSLOPESET.Split(New Char() {","c})(idx), Function(i As String) i)
                        ' A slope answer of NOP or empty keeps the current slope.
                        If IsNOP(gets) = False Then
                            saParameter.TrigSlope = gets
                        End If

                        If saParameter.TrigMode = "VIDEO" Or saParameter.TrigMode = "IFPOW" Then
                            saParameter.TrigLevel = AskParam(SaDef.TRIGLEVELSET, Function(i As String) Double.Parse(i)).ToString
                        End If

                        If IsNOP(SaDef.TRIGDELAYSET) = False Then
                            ' When the delay unit is "ms", the answer is multiplied by 1000; 0.002
                            ' becomes "2".
                            saParameter.TrigDelay = AskParam(SaDef.TRIGDELAYSET, Function(i As String) Double.Parse(i)).ToString
                            ' Because of the Digital Sa with unit changes automitically
                            If SaDef.TrigDelay.Unit = "ms" Then
                                saParameter.TrigDelay = (CDbl(saParameter.TrigDelay) * 1000).ToString
                            End If
                        End If
                    End If
                End If
            Else
                ' Offline the properties come straight from saParameter. With Points2, TracePoint2
                ' is copied into TracePoint so both agree.
                AttDb = CDbl(saParameter.AttDb)
                RbwkHz = CDbl(saParameter.Rbw)
                VbwkHz = CDbl(saParameter.Vbw)
                SweepTms = CDbl(saParameter.SweepTimeS)
                If saDefine.Points2 Is Nothing OrElse saDefine.Points2.Length = 0 Then
                    TPoints = CInt(saParameter.TracePoint)
                Else
                    TPoints = CInt(saParameter.TracePoint2)
                    saParameter.TracePoint = saParameter.TracePoint2
                End If
            End If
        Catch
            Throw
        End Try
        Debug.WriteLine("## AskParams Exit ------")

    End Sub

    ''' <summary>
    ''' Drops the last space-separated word, for example "WRI :INP:COUP DC" → "WRI :INP:COUP"; a
    ''' one-word command gives an empty string.
    ''' </summary>
    Private Function RemoveParam(command As String) As String
        Dim spc As Char = CChar(" ")
        Dim strings As List(Of String) = New List(Of String)(command.Split(spc))
        strings.RemoveAt(strings.Count - 1)
        Return String.Join(spc, strings.ToArray())
    End Function

    Private Function AskParam(Of T)(command As String, converter As Func(Of String, T)) As T
        ' For NOP or empty commands nothing is sent and the default of T comes back: 0, False or
        ' Nothing.
        If IsNOP(command) Then Return Nothing

        'Delimated ';'
        Dim pp = command.IndexOf(";")
        ' With a ';' only the part after the first one is asked, prefixed with "WRI ". A command
        ' without "WRI" also gets that prefix.
        If pp > 0 Then
            Dim br = command.Substring(pp + 1)
            command = "WRI " & br
        End If
        If Not command.Contains("WRI") Then
            command = "WRI " & command
        End If
        ' Appends "?" and sends it as a write; the reply is then read into readString, for example
        ' "WRI :FREQ:STAR?".
        ExecCommand(command & "?")

        Read(readString)

        Console.WriteLine(readString)
        ' The converter's exceptions are not caught here.
        Return converter(readString)
    End Function

    ''' <summary>
    ''' Check Response -
    ''' </summary>
    ''' <param name="response">Response from SA</param>
    ''' <returns></returns>
    ''' <remarks>The response format is difference between ON or OFF style block</remarks>
    Private Shared Function IsON(response As String) As Boolean
        ' Only "1" and "ON" count as on; anything else, including "0" or an empty reply, is off.
        Return response = "1" OrElse response = "ON"
    End Function

    ''' <summary>
    ''' Check Response -
    ''' </summary>
    ''' <param name="response">Response from SA</param>
    ''' <returns></returns>
    ''' <remarks>The response format is difference between ON or OFF style block</remarks>
    Private Shared Function IsOFF(response As String) As Boolean
        ' Only "0" and "OFF" count as off.
        Return response = "0" OrElse response = "OFF"
    End Function
    Private Shared Function Sonomama(response As String) As String
        ' Identity converter for AskParam when the reply is wanted unchanged.
        Return response
    End Function

    Private Function CmdNot(Cmd As String) As String
        Dim CmdList() As String = Cmd.Split(CType(" ", Char))
        ' Only a last word of exactly "ON" becomes "OFF"; any other last word becomes "ON".
        If CmdList(CmdList.Length - 1) = "ON" Then
            CmdList(CmdList.Length - 1) = "OFF"
        Else
            CmdList(CmdList.Length - 1) = "ON"
        End If
        Return String.Join(" ", CmdList)
    End Function

    'May be not needed by the way
    Public Sub TrigFree()
        ' TRIGGER Free running
        Try
            ' マニュアル上あやしい
            ExecCommand(saDefine.TRIGMODESET.Split(New Char() {","c})(0))
        Catch ex As Exception
        End Try
    End Sub

    Private Function MeasSweepTms() As Double
        ' The last OPC step is used as the completion wait, or the only step when there is just
        ' one.
        Dim cmds() As String = saDefine.OPC.Split(CType(",", Char))
        Dim cmd As String = cmds(0).Trim
        If cmds.Length > 1 Then
            cmd = cmds(cmds.Length - 1).Trim
        End If

        ExecCommand(SaDef.TRMODE(0)) ' wri Trace(Clear Write 0)
        ' With nowSwtms at 0, "TIM NOW" sets a 60 s timeout, and the time measured includes the
        ' full completion wait.
        nowSwtms = 0
        ExecCommand("TIM NOW")
        Dim timeS As Date = Now
        ExecCommand(saDefine.EXESWEP)
        ExecCommand(cmd)
        ' The result is wall-clock ms from the sweep command to the end of the wait, so a
        ' fixed-delay wait step adds its delay to the measured sweep time.
        Dim swTms As Double = Now.Subtract(timeS).TotalMilliseconds
        Debug.Print("MeasSweepTs=" & swTms.ToString)
        Return swTms
    End Function

    Public Function IsNOP(ByVal [Str] As String) As Boolean
        ' Nothing, empty and "NOP" in any case all mean no command.
        If [Str] Is Nothing OrElse [Str] = "" OrElse [Str].ToUpper = "NOP" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function NVal(ByVal [Str] As String, Optional nDef As Double = 0) As Double
        ' Uses the text before the first comma and falls back to nDef when it is missing or not
        ' numeric; "-45.2,1" gives −45.2 and "abc" gives nDef.
        If [Str] Is Nothing OrElse [Str] = "" Then Return nDef

        ' ","があるならそこまで
        If [Str].Contains(",") Then
            [Str] = [Str].Split(CType(",", Char))(0)
        End If

        If IsNumeric([Str]) = False Then Return nDef
        Return CDbl([Str])
    End Function


    ''' <summary>
    ''' 文字列をサーチする
    ''' </summary>
    ''' <param name="SelList">リスト</param>
    ''' <param name="SelStr">サーチする文字列</param>
    ''' <returns>検索された場所。なければ0</returns>
    Public Function GetIndex(SelList() As String, SelStr As String) As Integer
        ' Returns the first entry that contains SelStr, or 0 when none does. An empty SelStr
        ' matches the first entry, and a Nothing SelStr throws from Contains.
        Dim posi As Integer = Array.FindIndex(SelList, Function(j As String) (j.Contains(SelStr)))
        If posi < 0 Then posi = 0
        If posi >= SelList.Length Then
            posi = SelList.Length - 1
        End If
        Return posi
    End Function

    Public Function GetIndex2(SelList() As String, SelStr As String) As Integer
        ' Like GetIndex but returns −1 when nothing matches, so callers can tell a miss from entry
        ' 0.
        Dim posi As Integer = Array.FindIndex(SelList, Function(j As String) (j.Contains(SelStr)))
        If posi >= 0 Then
            If posi >= SelList.Length Then
                posi = SelList.Length - 1
            End If
        End If
        Return posi
    End Function

End Class

' Wraps one VISA message-based instrument session behind FormattedIO488 for text commands,
' queries, numeric and binary block reads, and logs the traffic through a Logging object to a
' per-day file. A caller assigns DbLog_, calls Open_ with a resource string, issues Write, Read,
' QueryStr or ReadBinary, and then calls Close_. Every instance shares one ResourceManager, which
' is created on the first Open_. When LiveMode is False, the I/O methods skip the instrument and
' return zero, empty or unchanged values, while Write still logs the command. All Logging
' instances share one file path and one level through shared fields.
Imports System.Threading

Imports Ivi.Visa.Interop

Public Class DriverBase
    ''' <summary>
    ''' Nothing means closed, and IsOpen tests only this field, not InstObj.
    ''' </summary>
    Private _visaSession As IVisaSession = Nothing
    Private _instObj As FormattedIO488 = Nothing
    Private _liveMode As Boolean = True
    ''' <summary>
    ''' Write appends this to every command; it defaults to a line feed and is separate from the
    ''' read termination character chosen in Open_.
    ''' </summary>
    Private _terminateStr As String = vbLf


#Region "_PrivateDefs"
    ''' <summary>
    ''' Must be assigned before Open_, Write, Read(String) or the thread exception handler runs,
    ''' since they use it without a check.
    ''' </summary>
    Public DbLog_ As Logging

    ''' <summary>
    ''' Shared by every DriverBase, so sessions from all instances are opened from one manager.
    ''' </summary>
    Private Shared _visaDefaultRm As ResourceManager = Nothing
#End Region

    ''' <summary>
    ''' Shared and never reset, so the ThreadException handler is attached once per process, however
    ''' many drivers are built.
    ''' </summary>
    Private Shared _threadExceptionHandled As Boolean = False

    Public Sub New()
        ' Only the first instance adds the handler, which writes through its DbLog_; every Logging
        ' writes to the same file.
        If _threadExceptionHandled Then Return
        _threadExceptionHandled = True
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf Application_ThreadException
    End Sub

#Region "_EventDefs"
    Public Sub Application_ThreadException(sender As Object, e As ThreadExceptionEventArgs)
        ' Logs only a fixed marker; the exception carried in e is not written.
        DbLog_.Write("★　DriverBase_ThreadException", Logging.Level.Errs)
    End Sub

#End Region

#Region "_Property"
    Public Shared Property VisaDefaultRm() As ResourceManager
        Set(value As ResourceManager)
            _visaDefaultRm = value
        End Set
        Get
            Return _visaDefaultRm
        End Get
    End Property

    Public Property VisaSession() As IVisaSession
        Set(value As IVisaSession)
            _visaSession = value
        End Set
        Get
            Return _visaSession
        End Get
    End Property

    Public Property InstObj() As FormattedIO488
        Private Set(value As FormattedIO488)
            _instObj = value
        End Set
        Get
            Return _instObj
        End Get
    End Property

    Public ReadOnly Property IsOpen() As Boolean
        Get
            Return VisaSession IsNot Nothing
        End Get
    End Property

    Public Property LiveMode() As Boolean
        Set(value As Boolean)
            _liveMode = value
        End Set
        Get
            Return _liveMode
        End Get
    End Property

    Public Property TimeOut() As Integer
        Set(value As Integer)
            ' Offline, the value is dropped. A request below 3000 ms is raised to 3000, so 1000
            ' becomes 3000. InstObj must already exist, so this works only after Open_.
            If Not LiveMode Then Return
            If value < 3000 Then value = 3000
            InstObj.IO.Timeout = value
        End Set
        Get
            If LiveMode Then
                Return InstObj.IO.Timeout
            Else
                Return 0
            End If
        End Get
    End Property

    Public Property TerminateStr() As String
        Set(value As String)
            _terminateStr = value
        End Set
        Get
            Return _terminateStr
        End Get
    End Property
#End Region


#Region "_PublicDefs"
    Public Overridable Sub Open_(ByVal visaResource As String, Optional TermChar As String = "")
        If Not LiveMode Then Return

        Try
            ' Reopening closes the previous session first, so the old handle is not left open.
            If VisaSession IsNot Nothing Then Close_()

            If VisaDefaultRm Is Nothing Then
                VisaDefaultRm = New ResourceManager
            End If

            DbLog_.Write("★　ClassDriverBase.Open_", Logging.Level.Errs)
            ' Opens without a lock and with a 5000 ms open timeout.
            VisaSession = VisaDefaultRm.Open(visaResource, AccessMode.NO_LOCK, 5000, "")
            InstObj = New FormattedIO488 With {.IO = DirectCast(VisaSession, IMessage)}

            If TermChar <> "" Then
                ' Only the literal two-character strings \n and \r are recognised; any other
                ' non-empty string still enables termination with whatever character the session
                ' already had.
                Select Case TermChar
                    Case "\n"
                        InstObj.IO.TerminationCharacter = 10
                        DbLog_.Write("  *** TermChar : LF" & TermChar, Logging.Level.Msg)
                    Case "\r"
                        InstObj.IO.TerminationCharacter = 13
                        DbLog_.Write("  *** TermChar : Cr" & TermChar, Logging.Level.Msg)
                End Select
                InstObj.IO.TerminationCharacterEnabled = True
                DbLog_.Write("  *** TermChar Enable", Logging.Level.Msg)
            Else
                InstObj.IO.TerminationCharacterEnabled = False
                DbLog_.Write("  *** TermChar Disable", Logging.Level.Msg)
            End If
        Catch ex As Exception
            Dim ErrNo As Integer = Err().Number
            DbLog_.Write("★★　ClassDriverBase.Open_ - Error " & ErrNo, Logging.Level.Errs)
            ' Clearing the session makes IsOpen report False before the original exception is
            ' rethrown.
            VisaSession = Nothing
            Throw
        End Try
    End Sub

    Public Sub Close_()
        If Not LiveMode Then Return

        If VisaSession IsNot Nothing Then
            Try
                VisaSession.Close()
                ' The fields are cleared only after Close succeeds; if Close throws, the session
                ' stays recorded as open.
                VisaSession = Nothing
                InstObj = Nothing
            Catch ex As Exception
                Throw
            End Try
        End If
    End Sub

    Public Overridable Sub Write(ByVal writeString As String)
        ' Logging comes before the LiveMode test, so offline runs still record each command.
        Call DbLog_.Write("--->" & writeString, Logging.Level.Msg)
        If Not LiveMode Then Return

        Try
            InstObj.WriteString(writeString & TerminateStr, True)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub Read(ByRef readString As String)
        If LiveMode Then
            Try
                readString = InstObj.ReadString()
                ' Line breaks inside the reply become spaces and the end is trimmed. Only a
                ' leading double quote is dropped, so a reply of "ABC" followed by LF becomes ABC"
                ' with the closing quote kept.
                readString = readString.Replace(ControlChars.Lf, " "c)
                readString = readString.Replace(ControlChars.Cr, " "c)
                readString = readString.TrimEnd()
                If readString <> "" AndAlso readString.First() = """"c Then readString = Mid(readString, 2)
            Catch ex As Exception
                Throw
            End Try
        Else
            readString = String.Empty
        End If

        ' The log keeps at most the first 30 characters of the reply; offline, an empty reply is
        ' logged.
        If readString.Length > 30 Then
            DbLog_.Write("<---" & Left(readString, 30), Logging.Level.Msg)
        Else
            DbLog_.Write("<---" & readString, Logging.Level.Msg)
        End If
    End Sub

    Public Sub Read(ByRef readData As Double)
        If LiveMode Then
            Try
                ' ReadNumber parses one ASCII number in any format and flushes the rest of the
                ' reply.
                readData = CDbl(InstObj.ReadNumber(IEEEASCIIType.ASCIIType_Any, True))
            Catch ex As Exception
                Throw
            End Try
        Else
            readData = 0.0
        End If
    End Sub

    Public Sub Read(ByRef readData As Integer)
        If LiveMode Then
            Try
                ' CInt rounds to the nearest integer, with halves going to the even number, so 2.5
                ' becomes 2 and 3.5 becomes 4.
                readData = CInt(InstObj.ReadNumber(IEEEASCIIType.ASCIIType_Any, True))
            Catch ex As Exception
                Throw
            End Try
        Else
            readData = 0
        End If
    End Sub

    Public Overridable Sub Spoll(ByRef statusByte As Integer)
        If Not LiveMode Then Return

        Try
            ' Offline, statusByte is left as passed in.
            statusByte = InstObj.IO.ReadSTB()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub Read(ByRef ByteD() As Byte)
        If Not LiveMode Then Return

        Try
            ' The length of the incoming array sets how many bytes are requested, so the array
            ' must not be Nothing; it is then replaced by the returned array.
            ByteD = InstObj.IO.Read(ByteD.Length)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub Clear()
        If Not LiveMode Then Return

        Try
            InstObj.IO.Clear()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Function QueryStr(ByVal queryCmd As String) As String
        Dim queryData As String = String.Empty

        Try
            ' Built on Write and Read, so it follows their LiveMode behaviour and returns an empty
            ' string offline.
            Write(queryCmd)
            Read(queryData)
            ' Drops one trailing character whose code is below 16. CR and LF were already turned
            ' into spaces and trimmed by Read. An empty reply stays empty.
            If queryData <> "" AndAlso Asc(Right(queryData, 1)) < 16 Then queryData = Left(queryData, Len(queryData) - 1)
        Catch ex As Exception
            Throw
        End Try
        Return queryData
    End Function

    Public Function ReadBinary() As Double()
        Dim readData1 As Single() = {}
        Dim readData2 As Double() = {}

        If LiveMode Then
            Try
                ' Reads an IEEE block of 4-byte floats, using the byte order set by SetEndian, and
                ' widens each value to Double; offline, an empty array is returned.
                readData1 = CType(InstObj.ReadIEEEBlock(IEEEBinaryType.BinaryType_R4, True, True), Single())
                readData2 = Array.ConvertAll(readData1, Function(s) CDbl(s))
            Catch ex As Exception
                Debug.Print(ex.Message)
                Throw
            End Try
        End If
        Return readData2
    End Function

    Public Sub SetEndian(Endian As String)
        If Not LiveMode Then Return
        Try
            ' Only the exact uppercase string BIG selects big-endian; anything else selects
            ' little-endian.
            InstObj.InstrumentBigEndian = (Endian = "BIG")
        Catch ex As Exception
            Throw
        End Try
    End Sub


#End Region

End Class

''' <summary>
''' Writes timestamped lines to one file per day under the user's Documents folder, in a folder
''' named for the application's company and product, then a Log subfolder. The path and level are
''' shared, so constructing any instance resets the path for all.
''' </summary>
Public Class Logging
    Private Shared LogLevel_ As Level = Level.Msg
    Private Shared LogFileName, LogFolderName As String

    Public Enum Level
        Silent = 0
        Errs = 1
        Warn = 2
        Msg = 3
    End Enum

    Public Enum InOut
        [In] = 0
        Out = 1
    End Enum

    Private Const METHOD_FORMAT As String = "{0}.{1}:{2}"

    Public Sub New()
        ' The file name is fixed from the date at construction, so lines written after midnight
        ' still go to the earlier day's file until a new Logging is built.
        LogFolderName = System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile)
        LogFolderName = LogFolderName & "\Documents\" & System.Windows.Forms.Application.CompanyName
        LogFolderName = LogFolderName & "\" & System.Windows.Forms.Application.ProductName
        If IO.Directory.Exists(LogFolderName) = False Then
            IO.Directory.CreateDirectory(LogFolderName)
        End If

        LogFolderName = LogFolderName & "\Log\"
        IO.Directory.CreateDirectory(LogFolderName)
        LogFileName = LogFolderName & Format(Now, "yyyyMMdd") & ".log"
    End Sub

    Public Sub Write(ByVal MsgStr As String, Optional State As Level = Level.Msg)
        Try
            ' A line is written only when both levels are nonzero and its own level is at most the
            ' global one. With the default Msg (3), Errs, Warn and Msg lines all pass; with Warn
            ' (2), Msg lines are dropped.
            If 0 < LogLevel_ And 0 < State And State <= LogLevel_ Then
                Dim S As String
                S = Format(Now, "yyyy/MM/dd HH:mm:ss.fff") & " " & MsgStr & vbCrLf
                System.IO.File.AppendAllText(LogFileName, S, System.Text.Encoding.Default)
                System.Diagnostics.Trace.WriteLine(S)
            End If
        Catch ex As Exception
            '...NOP
        End Try
    End Sub

    Public Sub Write(ByVal methodBase As System.Reflection.MethodBase, ByVal inOut As InOut)
        ' Produces a line such as DriverBase.Open_:In at Msg level.
        Write(String.Format(METHOD_FORMAT, methodBase.DeclaringType.Name, methodBase.Name, inOut.ToString), Logging.Level.Msg)
    End Sub

    Public Sub LogError(ByVal ex As Exception)
        Dim SubName As String
        ' Frame 1 is the method that called LogError, so that method's name is logged.
        Dim stackTrace = New System.Diagnostics.StackFrame(1)
        Dim method = stackTrace.GetMethod()

        SubName = method.Name
        LogError(SubName, ex)
    End Sub

    Public Sub LogError(ByVal SubName As String, ByVal ex As Exception)
        Write("Error Msg : " & ex.Message, Logging.Level.Errs)
        Write("      Sub : " & SubName, Logging.Level.Errs)
        Write("      Src : " & ex.Source, Logging.Level.Errs)
        Write("      Stk : " & ex.StackTrace, Logging.Level.Errs)
    End Sub

    Public Property LogLevel As Integer
        Set(ByVal value As Integer)
            ' Values outside 0 to 3 are ignored and the level stays unchanged; 0 silences all
            ' output.
            If 0 <= value And value <= 3 Then LogLevel_ = CType(value, Level)
        End Set
        Get
            Return LogLevel_
        End Get
    End Property

End Class

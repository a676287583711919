' Holds the command strings, setting ranges and option lists for one device model, loaded from a
' definition file. Read first tries to deserialize the file as a binary ClassSaDefine through a
' restricted binder and copies its fields into this instance. Any file whose path contains ".sat",
' and any failure on the binary path, goes to Readtext, which parses KEY=value lines instead.
' Ranges are held in the nested saData structure, and comma lists are tidied by ArrayTrim. The
' address is kept apart from the file data through SetSaAddress and GetSaAddress.
Imports System.IO

''' <summary>
''' Needed so BinaryFormatter in Read can deserialize instances of this class from a definition
''' file.
''' </summary>
<System.Serializable()>
Public Class ClassSaDefine
    Public DefFileName As String
    Public Name As String
    ''' <summary>
    ''' Number read from INTERFACE or from the binary file; InterfaceMode names the values 1, 2 and
    ''' 4.
    ''' </summary>
    Public Inteface As Integer
    Public TermChar As String = ""
    Public saAddr As String = ""
    Public NoControl As Boolean = False
    ''' <summary>
    ''' Set only by the LIVEMODE text key; the binary path in Read does not assign it, so it keeps
    ''' its current value there.
    ''' </summary>
    Public LIVEDEF As Boolean = True
    ''' <summary>
    ''' Each is a saData filled by SetSaData from five comma-separated parts; because these are
    ''' structure fields, calling SetSaData on them updates the stored value in place.
    ''' </summary>
    Public Freq, Ref, Att, Rbw, Vbw, SwTim, SwCnt, Points As saData
    ''' <summary>
    ''' Initialized to an empty array, so a file without a POINT2 key leaves a zero-length array
    ''' instead of Nothing.
    ''' </summary>
    Public Points2() As String = {}
    ''' <summary>
    ''' When BWSTEP is read, exactly one of BwStep and BwStepA gets the values and the other becomes
    ''' a zero-length array.
    ''' </summary>
    Public BwStep() As Integer
    Public BwStepA() As String
    Public Det() As String
    Public TrcMode() As String
    ''' <summary>
    ''' One flag per TrcMode entry; TRCMODE resets every flag to 1, and TRCMODE_AUTO sets them
    ''' explicitly.
    ''' </summary>
    Public TrcMode_Auto() As Integer
    Public PrAmp As Integer
    ''' <summary>
    ''' Stored zero-based by Readtext, 0 to 5, after clamping the file's value to 1 to 6.
    ''' </summary>
    Public Trcch As Integer
    Public TrcBlank As String
    Public TrcAbort As String
    Public AddCmd As String
    Public CmdInit() As String
    Public SaPreset() As String
    Public FreqCS() As String
    Public FreqA As String
    Public FreqB As String
    Public FreqC As String
    Public FreqSPAN As String
    Public REFSET As String
    Public REFAUTO As String
    Public ATTSET As String
    Public ATTAUTO As String
    Public RBWSET As String
    Public RBWAUTO As String
    Public VBWSET As String
    Public VBWAUTO As String
    Public SWTSET As String
    Public SWTAUTO As String
    Public POINTSET As String
    Public PREAMPOFF As String
    Public PREAMPON1 As String
    Public PREAMPON2 As String
    Public SWPCONT As String
    Public SWPSNG As String
    Public SWCNTSET As String
    Public TRMODE() As String
    Public DETSET() As String
    Public AVEOFF As String
    Public ACCOUPLE As String
    Public DCCOUPLE As String
    Public EXESWEP() As String
    Public OPC As String
    Public ERR As String
    Public MKRPEAK As String
    Public MKRNEXT As String
    Public MKRFREQSET As String
    Public MKRFREQ As String
    Public MKRLEVEL As String
    Public GETTRACE() As String
    Public GOTOLOCAL As String
    Public Version As Integer
    Public Yobi() As String
    Public TrigMode() As String = {}
    Public TrigSlope() As String = {}
    Public TrigLevel, TrigRetryL, TrigDelay, TrigTimout As saData
    Public TRIGMODESET As String
    Public TRIGSLOPESET As String
    Public TRIGLEVELSET As String
    Public TRIGDELAYSET As String
    Public TRIGIMM As String
    Public TRIGABORT As String

    Public Const NOP = "NOP"

    ''' <summary>
    ''' The values 1, 2 and 4 are distinct bits.
    ''' </summary>
    Enum InterfaceMode
        GPIB = 1
        LAN = 2
        USB = 4
    End Enum

    Sub New()

    End Sub

    ''' <summary>
    ''' Builds the instance straight from a definition file through Read.
    ''' </summary>
    Sub New(DefFile As String)
        Read(DefFile)
    End Sub


    ''' <summary>
    ''' Returns a shallow copy of Source, not of this instance; array fields in the copy share the
    ''' same arrays with Source.
    ''' </summary>
    Public Function CopyFrom(Source As ClassSaDefine) As ClassSaDefine
        Return Source.MemberwiseClone()
    End Function
    ''' <summary>
    ''' Replaces the caller's variable with a shallow copy of this instance, so both objects share
    ''' the same arrays.
    ''' </summary>
    Public Sub CopyTo(ByRef Dest As ClassSaDefine)
        Dest = Me.MemberwiseClone()
    End Sub

    Public Sub SetSaAddress(adr As String)
        saAddr = adr

    End Sub
    Public Function GetSaAddress() As String
        Return saAddr
    End Function
    ''' <summary>
    ''' Chooses the text parser for paths containing ".sat" and the binary format otherwise, with
    ''' Readtext as the fallback whenever binary loading throws.
    ''' </summary>
    Public Sub Read(DefFile As String)
        Dim S As FileStream
        ' Set before either path, so a text file lacking TRCCH, TRCBLANK, TRCABORT or TERMCHAR
        ' keeps these defaults.
        Trcch = 0
        TrcBlank = "BLANK"
        TrcAbort = ""
        TermChar = ""
        ' The match is on ".sat" anywhere in the path, not only at the extension, so "x.sat.bak"
        ' also goes to Readtext.
        If DefFile.Contains(".sat") Then
            Readtext(DefFile)
            Exit Sub

        End If
        DefFileName = DefFile
        Try
            ' Reset before deserializing so values from an earlier Read do not survive when the
            ' fallback text parser runs on a file that omits these keys.
            Points2 = {}
            TrigMode = {}
            Me.TrigRetryL.Stp = ""
            NoControl = False

            ' Opened read-only. It is closed at the end of the Try on success, or in the Catch
            ' before falling back.
            S = New FileStream(DefFile, FileMode.Open, FileAccess.Read)

            ' The Simple assembly format and the custom binder let the stream resolve
            ' ClassSaDefine and saData by type name only. Any other type named in the stream makes
            ' deserialization throw, which sends control to Readtext.
            Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter With {
                .AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple,
                .FilterLevel = System.Runtime.Serialization.Formatters.TypeFilterLevel.Low,
                .Binder = New SaDefineBinder()
            }
            Dim Obj As Object = bf.Deserialize(S)
            ' Fields are copied one by one into this instance rather than replacing it, so any
            ' field not assigned below keeps the value this instance already had. A root object
            ' that is not a ClassSaDefine makes the cast throw, which also lands in the Catch.
            Name = CType(Obj, ClassSaDefine).Name
            Inteface = CType(Obj, ClassSaDefine).Inteface
            NoControl = CType(Obj, ClassSaDefine).NoControl
            Freq = CType(Obj, ClassSaDefine).Freq
            Ref = CType(Obj, ClassSaDefine).Ref
            Att = CType(Obj, ClassSaDefine).Att
            Rbw = CType(Obj, ClassSaDefine).Rbw
            Vbw = CType(Obj, ClassSaDefine).Vbw
            SwTim = CType(Obj, ClassSaDefine).SwTim
            SwCnt = CType(Obj, ClassSaDefine).SwCnt
            Points = CType(Obj, ClassSaDefine).Points
            BwStep = CType(Obj, ClassSaDefine).BwStep
            BwStepA = CType(Obj, ClassSaDefine).BwStepA
            Det = CType(Obj, ClassSaDefine).Det
            TrcMode = CType(Obj, ClassSaDefine).TrcMode
            TrcMode_Auto = CType(Obj, ClassSaDefine).TrcMode_Auto
            PrAmp = CType(Obj, ClassSaDefine).PrAmp
            AddCmd = CType(Obj, ClassSaDefine).AddCmd
            CmdInit = CType(Obj, ClassSaDefine).CmdInit

            FreqA = CType(Obj, ClassSaDefine).FreqA
            FreqB = CType(Obj, ClassSaDefine).FreqB
            FreqC = CType(Obj, ClassSaDefine).FreqC
            FreqSPAN = CType(Obj, ClassSaDefine).FreqSPAN
            REFSET = CType(Obj, ClassSaDefine).REFSET
            REFAUTO = CType(Obj, ClassSaDefine).REFAUTO
            ATTSET = CType(Obj, ClassSaDefine).ATTSET
            ATTAUTO = CType(Obj, ClassSaDefine).ATTAUTO
            RBWSET = CType(Obj, ClassSaDefine).RBWSET
            RBWAUTO = CType(Obj, ClassSaDefine).RBWAUTO
            VBWSET = CType(Obj, ClassSaDefine).VBWSET
            VBWAUTO = CType(Obj, ClassSaDefine).VBWAUTO
            SWTSET = CType(Obj, ClassSaDefine).SWTSET
            SWTAUTO = CType(Obj, ClassSaDefine).SWTAUTO
            POINTSET = CType(Obj, ClassSaDefine).POINTSET
            PREAMPOFF = CType(Obj, ClassSaDefine).PREAMPOFF
            PREAMPON1 = CType(Obj, ClassSaDefine).PREAMPON1
            PREAMPON2 = CType(Obj, ClassSaDefine).PREAMPON2
            SWPCONT = CType(Obj, ClassSaDefine).SWPCONT
            SWPSNG = CType(Obj, ClassSaDefine).SWPSNG
            SWCNTSET = CType(Obj, ClassSaDefine).SWCNTSET
            TRMODE = CType(Obj, ClassSaDefine).TRMODE
            DETSET = CType(Obj, ClassSaDefine).DETSET
            AVEOFF = CType(Obj, ClassSaDefine).AVEOFF
            ACCOUPLE = CType(Obj, ClassSaDefine).ACCOUPLE
            DCCOUPLE = CType(Obj, ClassSaDefine).DCCOUPLE
            EXESWEP = CType(Obj, ClassSaDefine).EXESWEP
            OPC = CType(Obj, ClassSaDefine).OPC
            ERR = CType(Obj, ClassSaDefine).ERR
            MKRPEAK = CType(Obj, ClassSaDefine).MKRPEAK
            MKRNEXT = CType(Obj, ClassSaDefine).MKRNEXT
            MKRFREQSET = CType(Obj, ClassSaDefine).MKRFREQSET
            MKRFREQ = CType(Obj, ClassSaDefine).MKRFREQ
            MKRLEVEL = CType(Obj, ClassSaDefine).MKRLEVEL
            GETTRACE = CType(Obj, ClassSaDefine).GETTRACE
            GOTOLOCAL = CType(Obj, ClassSaDefine).GOTOLOCAL
            Version = CType(Obj, ClassSaDefine).Version
            Yobi = CType(Obj, ClassSaDefine).Yobi
            Points2 = CType(Obj, ClassSaDefine).Points2
            TrigMode = CType(Obj, ClassSaDefine).TrigMode
            TrigSlope = CType(Obj, ClassSaDefine).TrigSlope
            TrigLevel = CType(Obj, ClassSaDefine).TrigLevel
            TrigRetryL = CType(Obj, ClassSaDefine).TrigRetryL
            TrigDelay = CType(Obj, ClassSaDefine).TrigDelay
            TrigTimout = CType(Obj, ClassSaDefine).TrigTimout
            TRIGMODESET = CType(Obj, ClassSaDefine).TRIGMODESET
            TRIGSLOPESET = CType(Obj, ClassSaDefine).TRIGSLOPESET
            TRIGLEVELSET = CType(Obj, ClassSaDefine).TRIGLEVELSET
            TRIGDELAYSET = CType(Obj, ClassSaDefine).TRIGDELAYSET
            TRIGIMM = CType(Obj, ClassSaDefine).TRIGIMM
            TRIGABORT = CType(Obj, ClassSaDefine).TRIGABORT
            TermChar = CType(Obj, ClassSaDefine).TermChar
            Trcch = CType(Obj, ClassSaDefine).Trcch
            ' Normalized so that a Nothing stored in the binary file does not reach callers.
            If TermChar Is Nothing Then

                TermChar = ""
            End If
            Obj = Nothing
            S.Close()
        Catch ex As Exception
            ' A failure before the stream opens leaves S as Nothing, hence the check; the same
            ' file is then retried as text.
            If S IsNot Nothing Then S.Close()
            Readtext(DefFile)
        End Try
    End Sub
    ''' <summary>
    ''' Parses KEY=value lines. Blank lines and lines starting with ";" are skipped, unknown keys
    ''' are ignored, and a later occurrence of a key overwrites an earlier one.
    ''' </summary>
    Public Sub Readtext(DefFile As String)
        Dim s(), buf() As String
        DefFileName = DefFile
        ' A text file reports version 0 unless it has a VERSION key.
        Me.Version = 0
        Debug.WriteLine("## Readtext====")
        Try
            ' Read with the system's default code page, not UTF-8.
            s = System.IO.File.ReadAllLines(DefFile, System.Text.Encoding.Default)
            Dim Sb As String
            Dim aW() As String
            Dim i As Integer

            For Each Sb In s
                Sb = Sb.Trim
                Debug.WriteLine("## Readtext====(2)")
                If Sb = "" Then Continue For
                If Sb.StartsWith(";") Then Continue For
                ' Only the text between the first and second "=" becomes the value, since only
                ' aW(1) is used. A recognized key with no "=" has no aW(1), and the resulting
                ' exception ends the whole parse through the Catch below, keeping the fields read
                ' so far.
                aW = Sb.Split("=")
                Dim sw As String = "## Readtext====(3)" & aW(0)
                ' Only the whole line is trimmed, not aW(0), so "FREQ =..." yields the key "FREQ "
                ' and falls to Case Else.
                Select Case aW(0)
                    Case "MODELNAME"
                        Name = aW(1)
                        sw &= "(" & Name & ")"
                    Case "INTERFACE"
                        Inteface = CInt(aW(1))
                    ' For example, FREQ=10,MHz,1,1000,1 gives Def "10", Unit "MHz", Min "1", Max
                    ' "1000" and Stp "1".
                    Case "FREQ"
                        Freq.SetSaData(aW(1))

                    Case "REF"
                        Ref.SetSaData(aW(1))

                    Case "ATT"
                        Att.SetSaData(aW(1))

                    Case "RBW"
                        Rbw.SetSaData(aW(1))

                    Case "VBW"
                        Vbw.SetSaData(aW(1))

                    Case "SWTIM"
                        SwTim.SetSaData(aW(1))

                    Case "SWCNT"
                        SwCnt.SetSaData(aW(1))

                    Case "POINT"
                        Points.SetSaData(aW(1))
                    ' A leading "A" marks text steps: "A,1k,3k" gives BwStepA = {"1k","3k"} and an
                    ' empty BwStep, while "1,3,10" gives BwStep = {1,3,10} through CInt and an
                    ' empty BwStepA.
                    Case "BWSTEP"
                        buf = aW(1).Split(",")
                        If buf(0) = "A" Then
                            ReDim Me.BwStep(-1)
                            ReDim Me.BwStepA(buf.GetUpperBound(0) - 1)
                            For i = 1 To buf.GetUpperBound(0)
                                Me.BwStepA(i - 1) = buf(i)
                            Next
                        Else
                            ReDim BwStep(buf.GetUpperBound(0))
                            ReDim BwStepA(-1)
                            For i = 0 To buf.GetUpperBound(0)
                                BwStep(i) = CInt(buf(i))
                            Next
                        End If
                    Case "DET"
                        Me.Det = aW(1).Split(",")
                        ArrayTrim(Det)
                    ' TrcMode_Auto is resized to match and filled with 1, so a TRCMODE_AUTO line
                    ' must come after TRCMODE in the file, or its values are overwritten.
                    Case "TRCMODE"
                        Me.TrcMode = aW(1).Split(",")
                        ArrayTrim(TrcMode)
                        ReDim Me.TrcMode_Auto(TrcMode.GetUpperBound(0))
                        For i = 0 To TrcMode.GetUpperBound(0)
                            Me.TrcMode_Auto(i) = 1
                        Next
                    ' Sized by its own list, not by TrcMode, so the two arrays can differ in
                    ' length.
                    Case "TRCMODE_AUTO"
                        buf = aW(1).Split(",")
                        ReDim Me.TrcMode_Auto(buf.GetUpperBound(0))
                        For i = 0 To buf.GetUpperBound(0)
                            Me.TrcMode_Auto(i) = CInt(buf(i))
                        Next

                    Case "PREAMP"
                        Me.PrAmp = CInt(aW(1))
                    Case "TERMCHAR"
                        Me.TermChar = aW(1)
                    ' Clamped to 1..6 and then made zero-based: 0 becomes 0, 3 becomes 2 and 9
                    ' becomes 5.
                    Case "TRCCH"
                        Me.Trcch = CInt(aW(1))
                        If Me.Trcch < 1 Then
                            Me.Trcch = 1
                        ElseIf Me.Trcch > 6 Then

                            Me.Trcch = 6
                        End If
                        Me.Trcch -= 1
                    Case "TRCABORT"
                        Me.TrcAbort = aW(1)
                    Case "TRCBLANK"
                        Me.TrcBlank = aW(1)

                    Case "PRESET"
                        Me.SaPreset = aW(1).Split(",")
                        ArrayTrim(SaPreset)
                    Case "FREQCS"
                        Me.FreqCS = aW(1).Split(",")
                        ArrayTrim(FreqCS)
                    Case "ADDCMD"
                        Me.AddCmd = aW(1)

                    Case "INIT"
                        Me.CmdInit = aW(1).Split(",")
                        ArrayTrim(CmdInit)

                    Case "FREQA"
                        Me.FreqA = aW(1)
                    Case "FREQB"
                        Me.FreqB = aW(1)

                    Case "FREQC"
                        Me.FreqC = aW(1)
                    Case "FREQSPAN"
                        Me.FreqSPAN = aW(1)
                    Case "REFSET"
                        Me.REFSET = aW(1)
                    Case "REFAUTO"
                        Me.REFAUTO = aW(1)
                    Case "ATTSET"
                        Me.ATTSET = aW(1)
                    Case "ATTAUTO"
                        Me.ATTAUTO = aW(1)
                    Case "RBWSET"
                        Me.RBWSET = aW(1)
                    Case "RBWAUTO"
                        Me.RBWAUTO = aW(1)
                    Case "VBWSET"
                        Me.VBWSET = aW(1)
                    Case "VBWAUTO"
                        Me.VBWAUTO = aW(1)
                    Case "SWTSET"
                        Me.SWTSET = aW(1)
                    Case "SWTAUTO"
                        Me.SWTAUTO = aW(1)
                    Case "POINTSET"
                        Me.POINTSET = aW(1)
                    Case "PREAMPOFF"
                        Me.PREAMPOFF = aW(1)
                    Case "PREAMPON1"
                        Me.PREAMPON1 = aW(1)
                    Case "PREAMPON2"
                        Me.PREAMPON2 = aW(1)
                    Case "SWPCONT"
                        Me.SWPCONT = aW(1)
                    Case "SWPSNG"
                        Me.SWPSNG = aW(1)
                    Case "SWCNTSET"
                        Me.SWCNTSET = aW(1)
                    Case "TRMODE"
                        Me.TRMODE = aW(1).Split(",")
                        ArrayTrim(TRMODE)
                    Case "DETSET"
                        Me.DETSET = aW(1).Split(",")
                        ArrayTrim(DETSET)
                    Case "AVEOFF"
                        Me.AVEOFF = aW(1)
                    Case "ACCOUPLE"
                        Me.ACCOUPLE = aW(1)
                    Case "DCCOUPLE"
                        Me.DCCOUPLE = aW(1)
                    Case "EXESWEP"
                        Me.EXESWEP = aW(1).Split(",")
                        ArrayTrim(EXESWEP)
                    Case "OPC"
                        Me.OPC = aW(1)
                    Case "ERR"
                        Me.ERR = aW(1)
                    Case "MKRPEAK"
                        Me.MKRPEAK = aW(1)
                    Case "MKRNEXT"
                        Me.MKRNEXT = aW(1)
                    Case "MKRFREQSET"
                        Me.MKRFREQSET = aW(1)
                    Case "MKRFREQ"
                        Me.MKRFREQ = aW(1)
                    Case "MKRLEVEL"
                        Me.MKRLEVEL = aW(1)
                    Case "GETTRACE"
                        Me.GETTRACE = aW(1).Split(",")
                        ArrayTrim(GETTRACE)
                    Case "GOTOLOCAL"
                        Me.GOTOLOCAL = aW(1)
                    Case "VERSION"
                        If Not IsNothing(aW(1)) Then Me.Version = CInt(aW(1))
                    Case "YOBI"
                        Me.Yobi = aW(1).Split(",")
                        ArrayTrim(Yobi)
                    ' These lists are trimmed with Array.ConvertAll instead of ArrayTrim, so any
                    ' "]" is kept as is.
                    Case "POINT2"
                        Me.Points2 = Array.ConvertAll(aW(1).Split(","), Function(str) str.Trim)
                    Case "TRIGMODE"
                        Me.TrigMode = Array.ConvertAll(aW(1).Split(","), Function(str) str.Trim)

                    Case "TRIGSLOPE"
                        Me.TrigSlope = Array.ConvertAll(aW(1).Split(","), Function(str) str.Trim)
                    Case "TRIGLEVEL"
                        Me.TrigLevel.SetSaData(aW(1))
                    Case "TRIGRTYLEVEL"
                        Me.TrigRetryL.SetSaData(aW(1))
                    Case "TRIGDELAY"
                        Me.TrigDelay.SetSaData(aW(1))
                    Case "TRIGTIMOUT"
                        Me.TrigTimout.SetSaData(aW(1))
                    Case "TRIGMODESET"
                        Me.TRIGMODESET = aW(1)
                    Case "TRIGSLOPESET"
                        Me.TRIGSLOPESET = aW(1)
                    Case "TRIGLEVELSET"
                        Me.TRIGLEVELSET = aW(1)
                    Case "TRIGDELAYSET"
                        Me.TRIGDELAYSET = aW(1)
                    Case "TRIGIMM"
                        Me.TRIGIMM = aW(1)
                    Case "TRIGABORT"
                        Me.TRIGABORT = aW(1)

                    ' CBool accepts True or False text or a number; any other text throws and ends
                    ' the parse.
                    Case "NoControl"
                        Me.NoControl = CBool(aW(1))
                    Case "LIVEMODE"
                        Me.LIVEDEF = CBool(aW(1))

                    Case Else

                End Select
                Debug.WriteLine(sw)
            Next
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Trims each element in place and turns "]" into ",". This lets a list item carry a comma that
    ''' the outer split on "," would otherwise cut, so "A]B" becomes "A,B". W must not be Nothing.
    ''' </summary>
    Private Sub ArrayTrim(ByRef W() As String)
        Dim i As Integer
        For i = 0 To W.Length - 1
            W(i) = W(i).Trim().Replace("]", ",")
        Next
    End Sub

    ''' <summary>
    ''' Describes one setting's range as strings, in the order Def, Unit, Min, Max, Stp.
    ''' </summary>
    <Serializable()>
    Public Structure saData
        Public Def, Unit, Min, Max, Stp As String
        ''' <summary>
        ''' Needs at least five comma-separated parts; fewer makes an index throw, and extra parts
        ''' are ignored.
        ''' </summary>
        Public Sub SetSaData(StrW As String)
            Dim aW() As String

            aW = StrW.Split(",")
            Me.Def = aW(0).Trim
            Me.Unit = aW(1).Trim
            Me.Min = aW(2).Trim
            Me.Max = aW(3).Trim
            Me.Stp = aW(4).Trim
        End Sub

    End Structure

    ''' <summary>
    ''' Limits binary deserialization in Read to ClassSaDefine and saData.
    ''' </summary>
    Private NotInheritable Class SaDefineBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        ''' <summary>
        ''' The assembly name is ignored, so a type binds whenever its full type name matches.
        ''' </summary>
        Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
            If typeName = GetType(ClassSaDefine).FullName Then Return GetType(ClassSaDefine)
            If typeName = GetType(saData).FullName Then Return GetType(saData)
            ' Any other type name aborts deserialization; Read catches this and falls back to
            ' Readtext.
            Throw New System.Runtime.Serialization.SerializationException(typeName)
        End Function
    End Class
End Class

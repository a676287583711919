Imports System.Globalization

''' <summary>
''' Sweep conditions of the chosen model: frequency (start/stop or center/span), reference level,
''' attenuation, RBW, VBW, sweep time, sweep count, trace points, and a detector and trace mode per
''' trace (SaDef.Trcch + 1 traces). Lists, ranges, steps and units come from the definition.
''' </summary>
Public Class ControlSaCondition
    Private SaDefine As ClassSaDefine
    Private SaParameter As ClassSaParameter
    ''' <summary>
    ''' Trace rows 0 to 5 are built in code by the constructor. SetDefine shows rows 0 through Trcch
    ''' and fills all six rows with the definition's lists.
    ''' </summary>
    Private ReadOnly lblTr(5) As Label
    Private ReadOnly cbDet(5), cbTrc(5) As ComboBox

    Public Sub New()
        InitializeComponent()
        For r As Integer = 0 To 5
            ' Each row sits 24 pixels below the one before, starting at 262. The label is 3 pixels
            ' lower than its combo boxes so the text lines up.
            lblTr(r) = New Label With {.Text = "Tr" & (r + 1).ToString, .AutoSize = True, .Location = New Point(3, 265 + 24 * r)}
            cbDet(r) = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(30, 262 + 24 * r), .Size = New Size(80, 20)}
            cbTrc(r) = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(114, 262 + 24 * r), .Size = New Size(82, 20)}
            Controls.AddRange(New Control() {lblTr(r), cbDet(r), cbTrc(r)})
        Next
    End Sub

    Public Sub cbModel_Init(names() As String)
        cbModel.Items.Clear()
        cbModel.Items.AddRange(names)
    End Sub

    ''' <summary>
    ''' Loads the model's definition and default conditions as ClassControlSA.SaName does and shows
    ''' them. An unknown name leaves no definition.
    ''' </summary>
    Public Sub cbModel_SASelect(name As String)
        ' A fresh ClassControlSA is used only to look the name up. The panel takes its definition,
        ' and keeps its own ClassSaParameter built from its default condition.
        Dim sa As New ClassControlSA()
        sa.SaName = name
        cbModel.Text = name
        SaDefine = sa.SaDef
        SaParameter = New ClassSaParameter(sa.SaCond)
        SetDefine()
        ' SetDefine runs first because ZeroSaSettingValue clamps values into the ranges SetDefine
        ' sets and selects list items by index.
        ZeroSaSettingValue(SaParameter)
    End Sub

    Public Sub tbAddress_SetText(address As String)
        tbAddress.Text = address
    End Sub

    Public ReadOnly Property SaDef As ClassSaDefine
        Get
            Return SaDefine
        End Get
    End Property

    ''' <summary>
    ''' Set shows the parameter and keeps it. Get reads the panel back into it and returns it; an
    ''' invalid value shows a message and returns a copy with FreqStart empty ("no valid
    ''' condition"), leaving the kept parameter as it was.
    ''' </summary>
    Public Property SaCond As ClassSaParameter
        Get
            ' Without a definition or a parameter, nothing is checked and the kept parameter is
            ' returned as it is. A failed strict GetCond has written nothing into SaParameter.
            ' FormSaParam tests the copy's empty FreqStart to keep its dialog open.
            If SaParameter IsNot Nothing AndAlso SaDefine IsNot Nothing AndAlso Not GetCond(True) Then
                Return New ClassSaParameter(SaParameter) With {.FreqStart = ""}
            End If
            Return SaParameter
        End Get
        Set(value As ClassSaParameter)
            ' The given object itself is kept, not a copy of it. Later reads through GetCond
            ' therefore write into the caller's object.
            SaParameter = value
            ZeroSaSettingValue(value)
        End Set
    End Property

    ''' <summary>
    ''' Reads the panel back without messages; invalid values keep what the parameter held.
    ''' </summary>
    Public ReadOnly Property SaCond2 As ClassSaParameter
        Get
            ' Non-strict: every valid value is written and each invalid one is skipped without a
            ' message.
            If SaParameter IsNot Nothing AndAlso SaDefine IsNot Nothing Then GetCond(False)
            Return SaParameter
        End Get
    End Property

    Public Sub ZeroSaSettingValue(p As ClassSaParameter)
        ' Without a definition there are no units or ranges to show the values in, so nothing
        ' changes.
        If p Is Nothing OrElse SaDefine Is Nothing Then Return
        Dim d As ClassSaDefine = SaDefine
        Dim u As String = d.Freq.Unit
        ' The check is set before the boxes are written. Its CheckedChanged handler converts
        ' whatever the boxes held, and the writes below then replace that result.
        CheckCenterSpan.Checked = p.FreqCheckCS
        Dim f1 As Decimal? = ToUnit(p.FreqStart, u), f2 As Decimal? = ToUnit(p.FreqStop, u)
        ' Stored start and stop are shown as center and span: 100 and 500 become 300MHz and
        ' 400MHz. If either text is not a frequency, the stored texts are shown instead.
        If p.FreqCheckCS AndAlso f1.HasValue AndAlso f2.HasValue Then
            NumericStart.Text = NumText((f1.Value + f2.Value) / 2) & u
            numericStop.Text = NumText(f2.Value - f1.Value) & u
        Else
            ' The stored text is shown with the unit appended, e.g. "100.0" becomes "100.0MHz",
            ' which ToUnit reads back as 100.
            NumericStart.Text = p.FreqStart & u
            numericStop.Text = p.FreqStop & u
        End If
        SetNum(NumericRefLevel, p.ReferenceLevelDbm)
        SetNum(NumericAtt, p.AttDb)
        CheckAtt.Checked = p.AttAuto
        cbRbw.Text = p.Rbw & d.Rbw.Unit
        CheckRbw.Checked = p.RbwAuto
        cbVbw.Text = p.Vbw & d.Vbw.Unit
        CheckVbw.Checked = p.VbwAuto
        SetNum(NumericSweepTime, p.SweepTimeS)
        CheckSweepTime.Checked = p.SweepTimeAuto
        SetNum(NumericSweepCount, p.SweepCount)
        ' A model with a Points2 list shows and stores TracePoint2; any other model uses
        ' TracePoint.
        NumericTracePoints.Text = If(HasPoints2(), p.TracePoint2, p.TracePoint)
        For r As Integer = 0 To 5
            ' A missing index, or one outside the detector list, selects the first detector.
            cbDet(r).SelectedIndex = Math.Max(Index(p.DetectorN, r, d.Det.Length), 0)
            Dim m As Integer = Index(p.TraceModeN, r, d.TrcMode.Length)
            ' -1 is a trace left blank: the last item of traces 2 to 6.
            cbTrc(r).SelectedIndex = If(m >= 0, m, If(r = 0, 0, d.TrcMode.Length))
        Next
    End Sub

    Private Sub SetDefine()
        ' No definition disables the whole panel and leaves its old lists and labels in place.
        Enabled = SaDefine IsNot Nothing
        If SaDefine Is Nothing Then Return
        Dim d As ClassSaDefine = SaDefine
        lblRef.Text = "Ref (" & d.Ref.Unit & ")"
        lblAtt.Text = "ATT (" & d.Att.Unit & ")"
        lblSweepTime.Text = "SWT (" & d.SwTim.Unit & ")"
        SetRange(NumericRefLevel, d.Ref)
        SetRange(NumericAtt, d.Att)
        SetRange(NumericSweepTime, d.SwTim)
        SetRange(NumericSweepCount, d.SwCnt)
        FillBw(cbRbw, d.Rbw)
        FillBw(cbVbw, d.Vbw)
        NumericTracePoints.Items.Clear()
        ' With Points2, the list holds the model's allowed counts; otherwise it holds a single
        ' entry, the default of Points.
        NumericTracePoints.Items.AddRange(If(HasPoints2(), d.Points2, New String() {d.Points.Def}))
        For r As Integer = 0 To 5
            ' Trcch is the index of the last trace, so Trcch 2 shows three rows.
            lblTr(r).Visible = r <= d.Trcch
            cbDet(r).Visible = r <= d.Trcch
            cbTrc(r).Visible = r <= d.Trcch
            cbDet(r).Items.Clear()
            cbDet(r).Items.AddRange(d.Det)
            cbTrc(r).Items.Clear()
            cbTrc(r).Items.AddRange(d.TrcMode)
            ' The blank item goes only into traces 2 to 6, one past TrcMode's last index; trace 1
            ' has no blank item.
            If r > 0 Then cbTrc(r).Items.Add(d.TrcBlank)
        Next
        ' The height ends just below the last shown row: Trcch 2 gives 264 + 72 = 336.
        Height = 264 + 24 * (d.Trcch + 1)
    End Sub

    ''' <summary>
    ''' Frequencies, RBW, VBW and points are checked against the definition's range; RBW and VBW
    ''' only when not automatic.
    ''' </summary>
    Private Function GetCond(strict As Boolean) As Boolean
        Dim d As ClassSaDefine = SaDefine, p As ClassSaParameter = SaParameter
        Dim u As String = d.Freq.Unit
        ' Both boxes are read in the model's unit. In center/span mode they hold center and span.
        Dim f1 As Decimal? = ToUnit(NumericStart.Text, u), f2 As Decimal? = ToUnit(numericStop.Text, u)
        If CheckCenterSpan.Checked AndAlso f1.HasValue AndAlso f2.HasValue Then
            ' Center 300 and span 400 give start 100 and stop 500.
            Dim c As Decimal = f1.Value, s As Decimal = f2.Value
            f1 = c - s / 2
            f2 = c + s / 2
        End If
        Dim rbw As Decimal? = ToUnit(cbRbw.Text, d.Rbw.Unit), vbw As Decimal? = ToUnit(cbVbw.Text, d.Vbw.Unit)
        Dim pts As Decimal? = ToUnit(NumericTracePoints.Text, "")
        ' A start above the stop is refused even when both values lie in range.
        Dim okF As Boolean = InRange(f1, d.Freq) AndAlso InRange(f2, d.Freq) AndAlso f1.Value <= f2.Value
        ' With Points2, any number is accepted; otherwise the count must lie in the Points range.
        Dim okP As Boolean = pts.HasValue AndAlso (HasPoints2() OrElse InRange(pts, d.Points))
        Dim bad As String = Nothing
        ' Only the first failing check is named, in this order: frequency, RBW, VBW, points.
        If Not okF Then
            bad = "Frequency"
        ElseIf Not CheckRbw.Checked AndAlso Not InRange(rbw, d.Rbw) Then
            bad = "RBW"
        ElseIf Not CheckVbw.Checked AndAlso Not InRange(vbw, d.Vbw) Then
            bad = "VBW"
        ElseIf Not okP Then
            bad = "Points"
        End If
        ' A strict refusal returns before any field is written, so the kept parameter is
        ' unchanged.
        If strict AndAlso bad IsNot Nothing Then
            MsgBox(String.Format(My.Resources.Message.ConditionInvalid, bad), MsgBoxStyle.OkOnly, "SA Condition")
            Return False
        End If

        ' From here on, values that failed their own check are skipped. The numeric boxes and
        ' check boxes are always written.
        p.SaName = d.Name
        p.FreqCheckCS = CheckCenterSpan.Checked
        If okF Then
            p.FreqStart = NumText(f1.Value)
            p.FreqStop = NumText(f2.Value)
        End If
        p.ReferenceLevelDbm = NumText(NumericRefLevel.Value)
        p.AttDb = NumText(NumericAtt.Value)
        p.AttAuto = CheckAtt.Checked
        ' RBW and VBW are written whenever they are in range, even in automatic mode. In automatic
        ' mode an out-of-range value is not refused, only left unwritten.
        If InRange(rbw, d.Rbw) Then p.Rbw = NumText(rbw.Value)
        p.RbwAuto = CheckRbw.Checked
        If InRange(vbw, d.Vbw) Then p.Vbw = NumText(vbw.Value)
        p.VbwAuto = CheckVbw.Checked
        p.SweepTimeS = NumText(NumericSweepTime.Value)
        p.SweepTimeAuto = CheckSweepTime.Checked
        p.SweepCount = NumText(NumericSweepCount.Value)
        If okP Then
            If HasPoints2() Then p.TracePoint2 = NumText(pts.Value) Else p.TracePoint = NumText(pts.Value)
        End If
        ' Traces beyond Trcch stay Nothing, which ClassControlSA.SetParams skips.
        Dim dn(5), tn(5) As Integer, dc(5), tc(5) As String
        For r As Integer = 0 To d.Trcch
            ' A row with no selection counts as the first detector.
            dn(r) = Math.Max(cbDet(r).SelectedIndex, 0)
            dc(r) = d.Det(dn(r))
            tn(r) = cbTrc(r).SelectedIndex
            ' The blank item, no selection, or an index past TrcMode is stored as -1 with
            ' TrcBlank's code. ZeroSaSettingValue turns -1 back into the blank item.
            If tn(r) < 0 OrElse tn(r) >= d.TrcMode.Length Then
                tn(r) = -1
                tc(r) = d.TrcBlank
            Else
                tc(r) = d.TrcMode(tn(r))
            End If
        Next
        p.DetectorN = dn
        p.DetectorCode = dc
        p.TraceModeN = tn
        p.TraceModeCode = tc
        ' The single Detector and TraceMode fields mirror trace 1; a blank trace 1 counts as mode
        ' 0.
        p.Detector = dn(0)
        p.TraceMode = Math.Max(tn(0), 0)
        ' In non-strict use, valid values are already written even when this returns False;
        ' SaCond2 ignores the result.
        Return bad Is Nothing
    End Function

    Private Sub CheckCenterSpan_CheckedChanged(sender As Object, e As EventArgs) Handles CheckCenterSpan.CheckedChanged
        ' The labels follow the check even without a definition. The values are converted only
        ' when both boxes hold frequencies.
        lblStart.Text = If(CheckCenterSpan.Checked, "Center", "Start")
        lblStop.Text = If(CheckCenterSpan.Checked, "Span", "Stop")
        If SaDefine Is Nothing Then Return
        Dim u As String = SaDefine.Freq.Unit
        Dim a As Decimal? = ToUnit(NumericStart.Text, u), b As Decimal? = ToUnit(numericStop.Text, u)
        If Not (a.HasValue AndAlso b.HasValue) Then Return
        If CheckCenterSpan.Checked Then
            ' Start 100 and stop 500 become center 300 and span 400. Unchecking turns center 300
            ' and span 400 back into 100 and 500.
            NumericStart.Text = NumText((a.Value + b.Value) / 2) & u
            numericStop.Text = NumText(b.Value - a.Value) & u
        Else
            NumericStart.Text = NumText(a.Value - b.Value / 2) & u
            numericStop.Text = NumText(a.Value + b.Value / 2) & u
        End If
    End Sub

    Private Sub CheckAuto_CheckedChanged(sender As Object, e As EventArgs) Handles CheckAtt.CheckedChanged, CheckRbw.CheckedChanged, CheckVbw.CheckedChanged, CheckSweepTime.CheckedChanged
        ' One handler serves all four checks and sets all four inputs; each automatic check
        ' disables its manual input.
        NumericAtt.Enabled = Not CheckAtt.Checked
        cbRbw.Enabled = Not CheckRbw.Checked
        cbVbw.Enabled = Not CheckVbw.Checked
        NumericSweepTime.Enabled = Not CheckSweepTime.Checked
    End Sub

    Private Function HasPoints2() As Boolean
        ' Every caller reaches this only after SaDefine is known to be set.
        Return SaDefine.Points2 IsNot Nothing AndAlso SaDefine.Points2.Length > 0
    End Function

    ''' <summary>
    ''' A value with or without a unit, in the given unit: "1.5GHz" in "MHz" gives 1500, "100" stays
    ''' 100. Nothing when the text is no frequency.
    ''' </summary>
    Friend Shared Function ToUnit(text As String, unit As String) As Decimal?
        Try
            ' Frequency.Parse gives hertz for any prefix. A text that is a plain number is taken
            ' as already in the target unit and returned unchanged.
            Dim v As Decimal = Frequency.Parse(text).Hz
            If Decimal.TryParse(text.Trim, NumberStyles.Float, CultureInfo.InvariantCulture, Nothing) Then Return v
            ' Otherwise the hertz are divided by the hertz of one target unit: "30kHz" in "kHz" is
            ' 30000 / 1000 = 30. An empty unit divides by 1, which leaves hertz.
            Return v / If(unit = "", 1D, Frequency.Parse("1" & unit).Hz)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Friend Shared Function NumText(v As Decimal) As String
        ' Dividing by this one drops trailing zeros from the decimal's scale, so 250.500 gives
        ' "250.5" and 100.0 gives "100". The invariant culture keeps the dot.
        Return (v / 1.0000000000000000000000000000D).ToString(CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Dec(s As String, def As Decimal) As Decimal
        Dim v As Decimal
        ' Parsing uses the invariant culture, so a comma is not read as a decimal separator. Null
        ' or unparsable text gives def.
        Return If(Decimal.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, v), v, def)
    End Function

    Private Shared Function InRange(v As Decimal?, sd As ClassSaDefine.saData) As Boolean
        ' A missing or unparsable Min or Max leaves that side open; a value of Nothing is never in
        ' range.
        Return v.HasValue AndAlso v.Value >= Dec(sd.Min, Decimal.MinValue) AndAlso v.Value <= Dec(sd.Max, Decimal.MaxValue)
    End Function

    Private Shared Function Index(a() As Integer, r As Integer, count As Integer) As Integer
        ' -1 marks no usable index: no array, an array too short, a negative entry or one past the
        ' list.
        If a Is Nothing OrElse r >= a.Length OrElse a(r) < 0 OrElse a(r) >= count Then Return -1
        Return a(r)
    End Function

    Private Shared Sub SetRange(n As NumericUpDown, sd As ClassSaDefine.saData)
        ' The number of decimal places follows the step's text: a step of 0.01 gives 2, a step of
        ' 10 gives 0.
        Dim stp As Decimal = Dec(sd.Stp, 1D), t As String = NumText(stp)
        n.DecimalPlaces = If(t.Contains("."), t.Length - t.IndexOf(".") - 1, 0)
        ' A missing Min becomes 0, a missing Max 1000000 and a missing step 1. A step of 0 or less
        ' keeps the control's increment.
        n.Minimum = Dec(sd.Min, 0D)
        n.Maximum = Dec(sd.Max, 1000000D)
        If stp > 0 Then n.Increment = stp
    End Sub

    ''' <summary>
    ''' A value outside the control's range is brought to its nearest end.
    ''' </summary>
    Private Shared Sub SetNum(n As NumericUpDown, s As String)
        ' Dec falls back to the current value, so an unparsable text leaves the box unchanged
        ' before clamping.
        n.Value = Math.Min(Math.Max(Dec(s, n.Value), n.Minimum), n.Maximum)
    End Sub

    ''' <summary>
    ''' Bandwidth choices: the BwStep text list, or each BwStep factor times each decade within
    ''' Min..Max (e.g. 1,3 from 1 to 300 gives 1, 3, 10, 30, 100, 300).
    ''' </summary>
    Private Sub FillBw(cb As ComboBox, sd As ClassSaDefine.saData)
        cb.Items.Clear()
        ' A text list of steps takes precedence over the factor list.
        If SaDefine.BwStepA IsNot Nothing AndAlso SaDefine.BwStepA.Length > 0 Then
            For Each s As String In SaDefine.BwStepA
                cb.Items.Add(s.Trim & sd.Unit)
            Next
        ElseIf SaDefine.BwStep IsNot Nothing Then
            Dim mn As Double = Dec(sd.Min, 1D), mx As Double = Dec(sd.Max, 1D)
            ' The loop starts at the decade of Min: Min 0.3 gives 0.1 and Min 1 gives 1. A Min of
            ' zero or less starts at 1.
            Dim dc As Double = 10 ^ Math.Floor(Math.Log10(If(mn > 0, mn, 1)))
            Do While dc <= mx
                For Each f As Integer In SaDefine.BwStep
                    Dim t As String = (f * dc).ToString("G10", CultureInfo.InvariantCulture) & sd.Unit
                    ' The small tolerances absorb floating-point error in the powers of ten at the
                    ' range ends. A text already listed is not added twice.
                    If f * dc >= mn * 0.999999 AndAlso f * dc <= mx * 1.000001 AndAlso Not cb.Items.Contains(t) Then cb.Items.Add(t)
                Next
                dc *= 10
            Loop
        End If
    End Sub
End Class

''' <summary>
''' A frequency written as a number with an optional SI prefix and "Hz", e.g. "1.5kHz", "100 MHz"
''' or "2G". A plain number stays as it is.
''' </summary>
Public Structure Frequency
    Public ReadOnly Hz As Decimal

    Public Sub New(hz As Decimal)
        Me.Hz = hz
    End Sub

    Public Shared Function Parse(text As String) As Frequency
        Dim s As String = text.Trim()
        If s.EndsWith("hz", StringComparison.OrdinalIgnoreCase) Then s = s.Substring(0, s.Length - 2).TrimEnd()
        Dim mult As Decimal = 1D
        If s <> "" Then
            Dim p As Integer = "pnuµmkKMGT".IndexOf(s(s.Length - 1))
            If p >= 0 Then
                mult = {0.000000000001D, 0.000000001D, 0.000001D, 0.000001D, 0.001D, 1000D, 1000D, 1000000D, 1000000000D, 1000000000000D}(p)
                s = s.Substring(0, s.Length - 1).TrimEnd()
            End If
        End If
        Return New Frequency(Decimal.Parse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture) * mult)
    End Function
End Structure

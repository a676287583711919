''' <summary>
''' Start and stop frequency of the chosen model, in the model's unit. Nothing is accepted for
''' SaDef and SaCond; getting SaCond reads the boxes back into the parameter.
''' </summary>
Public Class ControlSaCondFreq
    Private SaDefine As ClassSaDefine
    Private SaParameter As ClassSaParameter

    Public Property SaDef As ClassSaDefine
        Get
            Return SaDefine
        End Get
        Set(value As ClassSaDefine)
            SaDefine = value
            lblStartUnit.Text = If(value Is Nothing, "", value.Freq.Unit)
            lblStopUnit.Text = lblStartUnit.Text
        End Set
    End Property

    Public Property SaCond As ClassSaParameter
        Get
            If SaParameter IsNot Nothing Then
                ' A box that holds no frequency leaves the parameter's value as it was.
                Dim f1 As Decimal? = ControlSaCondition.ToUnit(tbStart.Text, lblStartUnit.Text)
                Dim f2 As Decimal? = ControlSaCondition.ToUnit(tbStop.Text, lblStopUnit.Text)
                If f1.HasValue Then SaParameter.FreqStart = ControlSaCondition.NumText(f1.Value)
                If f2.HasValue Then SaParameter.FreqStop = ControlSaCondition.NumText(f2.Value)
            End If
            Return SaParameter
        End Get
        Set(value As ClassSaParameter)
            SaParameter = value
            tbStart.Text = If(value Is Nothing, "", value.FreqStart)
            tbStop.Text = If(value Is Nothing, "", value.FreqStop)
        End Set
    End Property
End Class

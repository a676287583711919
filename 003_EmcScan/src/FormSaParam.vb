''' <summary>
''' Edits the conditions of FormSaContLib.ContSA for its model; OK writes them back. "Level at"
''' makes Get Peak read the level at that frequency (MeasMode 2) instead of searching the peak.
''' </summary>
Public Class FormSaParam
    Private Sub FormSaParam_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Return
        Dim sa As ClassControlSA = FormSaContLib.ContSA
        ControlSaCondition1.cbModel_SASelect(sa.SaName)
        If sa.SaCond IsNot Nothing Then ControlSaCondition1.SaCond = New ClassSaParameter(sa.SaCond)
        ChkLevel.Checked = sa.SaCond IsNot Nothing AndAlso sa.SaCond.MeasMode >= 2
        TbMeasPoint.Text = If(sa.SaCond Is Nothing, "", sa.SaCond.FreqMeasPoint)
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' A condition the panel refused (it has shown its message) keeps the dialog open.
        Dim p As ClassSaParameter = ControlSaCondition1.SaCond
        If p Is Nothing OrElse p.FreqStart = "" Then Return
        p.MeasMode = If(ChkLevel.Checked, 2, 0)
        p.FreqMeasPoint = TbMeasPoint.Text
        FormSaContLib.ContSA.SaCond = p
        DialogResult = DialogResult.OK
    End Sub
End Class

''' <summary>
''' Chooses the model of FormSaContLib.ContSA from the xSaDefine folder of the current directory,
''' and its interface, address and terminator. Cancel changes nothing.
''' </summary>
Public Class FormSaAddress
    Public Sub New()
        InitializeComponent()
        ListModels()
    End Sub

    ''' <summary>
    ''' The definitions are read again at every showing; the chosen model stays chosen.
    ''' </summary>
    Private Sub ListModels()
        Dim sel As String = CbSelectSA.Text
        CbSelectSA.Items.Clear()
        CbSelectSA.Items.AddRange(SaContUtil.GetSaNames(IO.Path.Combine(CurDir(), "xSaDefine")))
        CbSelectSA.Text = sel
        If CbSelectSA.SelectedIndex < 0 AndAlso CbSelectSA.Items.Count > 0 Then CbSelectSA.SelectedIndex = 0
    End Sub

    Private Sub FormSaAddress_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Return
        ListModels()
        ShowAddress()
    End Sub

    Private Sub CbSelectSA_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbSelectSA.SelectedIndexChanged
        ShowAddress()
    End Sub

    ''' <summary>
    ''' Shows the address of ContSA's conditions; another model starts with its own terminator.
    ''' </summary>
    Private Sub ShowAddress()
        If CbSelectSA.SelectedIndex < 0 Then Return
        Dim def As ClassSaDefine = SaContUtil.SaDefineArray(CbSelectSA.SelectedIndex)
        Dim cond As ClassSaParameter = FormSaContLib.ContSA.SaCond
        Dim p As ClassSaParameter = If(cond Is Nothing, New ClassSaParameter, New ClassSaParameter(cond))
        If def.Name <> FormSaContLib.ContSA.SaName Then p.TermChar = def.TermChar
        ControlSaAddress1.SaDef = def
        ControlSaAddress1.SaCond = p
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        If CbSelectSA.SelectedIndex < 0 Then Return
        ' An address the panel refused (it has shown its message) keeps the dialog open.
        Dim p As ClassSaParameter = ControlSaAddress1.SaCond
        If p.Addr = "" Then Return
        Dim sa As ClassControlSA = FormSaContLib.ContSA
        If sa.SaCond Is Nothing Then sa.SaCond = New ClassSaParameter
        sa.SaName = CbSelectSA.Text
        sa.SaCond.InterfaceType = p.InterfaceType
        sa.SaCond.Addr = p.Addr
        sa.SaCond.TermChar = p.TermChar
        DialogResult = DialogResult.OK
    End Sub
End Class

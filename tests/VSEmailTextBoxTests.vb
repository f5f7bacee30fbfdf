''' <summary>
''' Tests VSEmailTextBox on a shown form holding the box, its Lbtn button and another textbox.
''' f_Saisir types into the inner textbox, then moves focus away to raise Validating; a rejected
''' entry keeps focus, so the result tells whether input was accepted.
''' </summary>
Public Class VSEmailTextBoxTests
    Private ReadOnly _Form As New Form
    Private ReadOnly _Box As New VSEmailTextBox With {.LabelText = "Email :"}
    Private ReadOnly _Button As New Button
    Private ReadOnly _Other As New TextBox

    Public Sub New()
        _Box.Lbtn = _Button
        _Form.Controls.AddRange({_Box, _Button, _Other})
        _Form.Show()
    End Sub

    Private Function f_Saisir(ByVal p_Text As String) As Boolean
        Dim txt As TextBox = _Box.Controls.OfType(Of TextBox).First()
        txt.Focus()
        txt.Text = p_Text
        _Other.Focus()
        Return _Other.Focused
    End Function

    <Fact> Public Sub ValidAddressIsKept()
        _Button.Enabled = False
        Assert.True(f_Saisir("jean.dupont@exemple.fr"))
        Assert.Equal("jean.dupont@exemple.fr", _Box.BoxText)
        Assert.Equal(SystemColors.Window, _Box.BoxBackColor)
        Assert.True(_Button.Enabled)
    End Sub

    <Fact> Public Sub InvalidAddressIsRejectedSilently()
        _Box.ShowMessageBoxOnError = False
        ' A valid entry first, so the rejected one can be seen to leave BoxText unchanged.
        f_Saisir("jean.dupont@exemple.fr")
        Assert.False(f_Saisir("jean.dupont@"))
        Assert.Equal("jean.dupont@exemple.fr", _Box.BoxText)
        Assert.Equal(Color.LightSalmon, _Box.BoxBackColor)
        Assert.False(_Button.Enabled)
    End Sub

    <Fact> Public Sub InvalidAddressShowsMessageBox()
        Dim titre As String = Nothing
        ' The test expects a blocking dialog during f_Saisir; this timer reads the newest open
        ' form's title and closes it so the test can continue.
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
            Dim f As Form = Application.OpenForms(Application.OpenForms.Count - 1)
            titre = f.Text
            tmr.Stop()
            f.Close()
        End Sub
        tmr.Start()
        Assert.False(f_Saisir("pas un email"))
        Assert.Equal("Email :", titre)
    End Sub

    <Fact> Public Sub BlankEntryIsAcceptedAndDisablesButton()
        ' Whitespace-only entry passes validation yet still leaves the button disabled.
        Assert.True(f_Saisir("   "))
        Assert.False(_Button.Enabled)
    End Sub
End Class

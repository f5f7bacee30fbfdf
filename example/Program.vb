''' <summary>
''' Shows a form with a name box, an email box and a send button that starts disabled; clicking the
''' button displays both boxes' BoxText values.
''' </summary>
Module Program
    Sub Main()
        Dim f As New Form With {.Text = "CalreVo.Controls"}
        Dim nom As New VSTextBox With {.LabelText = "Nom :", .Top = 10}
        Dim email As New VSEmailTextBox With {.LabelText = "Email :", .Top = 40}
        Dim envoyer As New Button With {.Text = "Envoyer", .Top = 70, .Enabled = False}
        email.Lbtn = envoyer
        AddHandler envoyer.Click, Sub() MsgBox(nom.BoxText & vbCrLf & email.BoxText)
        f.Controls.AddRange({nom, email, envoyer})
        Application.Run(f)
    End Sub
End Module

' Validates text typed into an email field built on VSTextBox. Both overloads run the same regex
' check. Non-blank text that fails is selected, reported by a message box or a salmon tint,
' disables Lbtn and is rejected. Blank or matching text resets the background and is written to
' BoxText and TextBox1 only when it differs.
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports System.Design
Imports System.Drawing.Design


Public Class VSEmailTextBox
    Inherits CalreVo.Controls.VSTextBox

    ''' <summary>
    ''' Read on each failed validation; when False, the salmon background replaces the message box.
    ''' </summary>
    Private _ShowMessageBoxOnError As Boolean = True

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     indique si un messagebox doit etre affiché en cas d'erreur de saisie
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Description("indique si un messagebox doit etre affiché en cas d'erreur de saisie."), Category("Box"), DefaultValue(True)> _
    Public Property ShowMessageBoxOnError() As Boolean
        Get
            Return _ShowMessageBoxOnError
        End Get
        Set(ByVal p_Value As Boolean)
            _ShowMessageBoxOnError = p_Value
        End Set
    End Property

    ''' <summary>
    ''' Shared by every instance, so changing the message affects all boxes.
    ''' </summary>
    Private Shared _Msg_IncorrectEmail As String = "Adresse email incorrecte."
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public Overloads Shared Property Msg_IncorrectEmail() As String
        Get
            Return _Msg_IncorrectEmail
        End Get
        Set(ByVal p_Value As String)
            _Msg_IncorrectEmail = p_Value
        End Set
    End Property

    Protected Overrides Function f_Valider_Saisie(ByVal p_Text As String) As Boolean
        ' Delegates to the two-argument overload and discards the value it produces.
        Return f_Valider_Saisie(p_Text, Nothing)
    End Function

    Protected Overrides Function f_Valider_Saisie(ByVal p_Text As String, ByRef p_Value As Object) As Boolean
        Dim rgx As New Regex( _
        "^[a-z0-9_.-]+@[a-z0-9.-]{2,}\.[a-z]{2,}$", _
        RegexOptions.IgnoreCase)

        ' Blank input skips the regex and is accepted, but leaves Lbtn disabled.
        If p_Text.Trim.Length > 0 Then
            If Not rgx.IsMatch(p_Text) Then
                Me.TextBox1.Select(0, Me.TextBox1.Text.Length)
                If _ShowMessageBoxOnError Then
                    MsgBox(_Msg_IncorrectEmail, MsgBoxStyle.Exclamation, Me.LabelText)
                Else
                    Me.TextBox1.Select(0, Me.TextBox1.Text.Length)
                    Me.BoxBackColor = Color.LightSalmon
                End If
                Me.LbtnEnabled = False
                ' Returning here skips the background reset, so the salmon tint stays until valid
                ' input arrives.
                Return False
            Else
                Me.LbtnEnabled = True
            End If
        Else
            Me.LbtnEnabled = False
        End If

        Me.BoxBackColor = SystemColors.Window
        ' Unchanged text returns early and leaves p_Value untouched.
        If Me.BoxText = p_Text Then Return True
        Me.BoxText = p_Text
        Me.TextBox1.Text = Me.BoxText
        p_Value = p_Text
        Return True

    End Function

    Public Sub New()
        MyBase.New()

    End Sub

End Class

Imports System.ComponentModel

Public Class VSTextBox
    Inherits Panel

    Friend WithEvents TextBox1 As New TextBox
    Private _Label As New Label
    ''' <summary>
    ''' Last accepted value, not the live text; BoxText lags typing until validation copies it in.
    ''' </summary>
    Private _BoxText As String = ""

    <Category("Box")> Public Property Lbtn As Button

    <Category("Box")> Public Property LabelText() As String
        Get
            Return _Label.Text
        End Get
        Set(ByVal p_Value As String)
            _Label.Text = p_Value
        End Set
    End Property

    <Category("Box")> Public Property BoxText() As String
        Get
            Return _BoxText
        End Get
        Set(ByVal p_Value As String)
            _BoxText = p_Value
            TextBox1.Text = p_Value
        End Set
    End Property

    <Category("Box")> Public Property BoxBackColor() As Color
        Get
            Return TextBox1.BackColor
        End Get
        Set(ByVal p_Value As Color)
            TextBox1.BackColor = p_Value
        End Set
    End Property

    ''' <summary>
    ''' False when no button is attached; setting it then does nothing.
    ''' </summary>
    <Category("Box")> Public Property LbtnEnabled() As Boolean
        Get
            Return Lbtn IsNot Nothing AndAlso Lbtn.Enabled
        End Get
        Set(ByVal p_Value As Boolean)
            If Lbtn IsNot Nothing Then Lbtn.Enabled = p_Value
        End Set
    End Property

    Protected Overridable Function f_Valider_Saisie(ByVal p_Text As String) As Boolean
        ' Nothing is a discarded out value, so overriding the two-argument form alone covers both.
        Return f_Valider_Saisie(p_Text, Nothing)
    End Function

    ''' <summary>
    ''' Base rule accepts any text, stores it through BoxText, which rewrites the textbox, and
    ''' returns it as p_Value.
    ''' </summary>
    Protected Overridable Function f_Valider_Saisie(ByVal p_Text As String, ByRef p_Value As Object) As Boolean
        Me.BoxText = p_Text
        p_Value = p_Text
        Return True
    End Function

    Private Sub TextBox1_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TextBox1.Validating
        ' False cancels validation, keeping focus in the textbox until the entry passes.
        e.Cancel = Not f_Valider_Saisie(TextBox1.Text)
    End Sub

    Public Sub New()
        MyBase.New()
        _Label.AutoSize = True
        _Label.Dock = DockStyle.Left
        TextBox1.Dock = DockStyle.Fill
        Me.Controls.Add(TextBox1)
        ' Added after the Fill textbox so docking places the label at the left edge and the
        ' textbox fills the rest.
        Me.Controls.Add(_Label)
        ' Panel height matches the single-line textbox.
        Me.Height = TextBox1.Height
    End Sub

End Class

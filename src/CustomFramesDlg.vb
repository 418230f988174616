''' <summary>
''' Modal dialog that asks for a whole number, shows the constructor's value in the spinner, and
''' labels it as frames or seconds according to the mode. OK copies the spinner into Value and
''' returns DialogResult.OK. Cancel returns DialogResult.Cancel and leaves Value as it was, which is
''' zero unless a caller set it.
''' </summary>
Public Class CustomFramesDlg
    Public Enum DialogModes
        SecondsMode = 0
        FramesMode = 1
    End Enum

    Private Property _DialogMode As DialogModes

    Public Sub New(ByVal dialogMode As DialogModes, ByVal value As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _DialogMode = dialogMode
        nudSeek.Value = value
    End Sub

    Public Property Value() As Integer
        Get
            Return _Value
        End Get
        Set(ByVal value As Integer)
            _Value = value
        End Set
    End Property
    Dim _Value As Integer

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Value = nudSeek.Value
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub CustomFramesDlg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The mode is stored by the constructor and only turned into label text when the form
        ' loads.
        Select Case _DialogMode

            Case DialogModes.FramesMode
                lblText.Text = "frame(s)"
            Case DialogModes.SecondsMode
                lblText.Text = "seconds(s)"
        End Select
    End Sub
End Class

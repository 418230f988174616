' Stand-in for the outside CustomPopupControls library: a user control shown in a drop-down window
' at a point on the screen, closed by Escape (ProcessDialogKey) or by a click elsewhere.

Namespace CustomPopupControls

    ''' <summary>
    ''' The content of a popup. Escape closes the popup that holds it.
    ''' </summary>
    Public Class PopupWindowBase
        Inherits UserControl

        Friend Holder As PopupWindowContainer

        Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
            If keyData = Keys.Escape AndAlso Holder IsNot Nothing Then
                Holder.Close()
                Return True
            End If
            Return MyBase.ProcessDialogKey(keyData)
        End Function
    End Class

    ''' <summary>
    ''' A drop-down window holding one PopupWindowBase; Show(x, y) puts its top-left corner at that
    ''' point on the screen.
    ''' </summary>
    Public Class PopupWindowContainer
        Inherits ToolStripDropDown

        Private ReadOnly _host As ToolStripControlHost

        Public Sub New(ByVal content As PopupWindowBase)
            content.Holder = Me
            Padding = Padding.Empty
            _host = New ToolStripControlHost(content) With {.Margin = Padding.Empty, .Padding = Padding.Empty, .AutoSize = False}
            Items.Add(_host)
        End Sub

        ''' <summary>
        ''' The window takes the content's size as it is when shown, after any scaling.
        ''' </summary>
        Protected Overrides Sub OnOpening(ByVal e As ComponentModel.CancelEventArgs)
            _host.Size = _host.Control.Size
            MyBase.OnOpening(e)
        End Sub
    End Class

End Namespace

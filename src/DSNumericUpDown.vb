' Extends NumericUpDown so that typing and pasting into its inner edit box are checked before the
' text changes, and text outside the range is corrected when focus is lost. The constructor finds
' that box by reflection. The key handlers then pass each typed character or clipboard string to
' CheckNewValue, which builds the text that would result.
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The edit box rejects input that is not numeric or would exceed Maximum. Empty, non-numeric or
''' low text is raised to Minimum when focus is lost.
''' </summary>
Public Class DSNumericUpDown
    Inherits NumericUpDown

    Private WithEvents _textBox As TextBox

    Public Sub New()
        MyBase.New()
        ' Reads the base class's non-public edit box: "upDownEdit" on .NET, "txtView" on Mono.
        ' Without it no input could be filtered, so construction fails.
        _textBox = GetPrivateField(Of TextBox)(Me, "upDownEdit")
        If _textBox Is Nothing Then _textBox = GetPrivateField(Of TextBox)(Me, "txtView")
        If _textBox Is Nothing Then
            Throw New ArgumentNullException(Me.GetType.FullName & ": Can't find internal TextBox field.")
        End If
    End Sub

    Private Sub _textBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles _textBox.KeyDown
        ' Only these two paste shortcuts are checked here, and the clipboard text is judged as if
        ' it replaced the current selection.
        If (e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.V) OrElse (e.Modifiers = Keys.Shift AndAlso e.KeyCode = Keys.Insert) Then
            Dim cbText As String = GetClipboardText()

            ' GetClipboardText returns an empty string when the clipboard holds no text, and
            ' IsNumeric rejects that, so the paste is suppressed.
            If Not CheckNewValue(cbText) Then
                e.SuppressKeyPress = True
            End If
        End If
    End Sub

    Private Sub _textBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _textBox.KeyPress
        ' Control characters such as Backspace are allowed even though they are not numeric, so
        ' editing keys still work.
        If Not CheckNewValue(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The handler is wired to both the inner box and the control itself. With Minimum 1, the text
    ''' "0" becomes "1", and so does empty or non-numeric text.
    ''' </summary>
    Private Sub _textBox_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles _textBox.LostFocus, MyBase.LostFocus
        If String.IsNullOrEmpty(_textBox.Text) OrElse Not IsNumeric(_textBox.Text) Then
            _textBox.Text = Me.Minimum
        Else
            If CDbl(_textBox.Text) < Me.Minimum Then
                _textBox.Text = Me.Minimum
            ElseIf CDbl(_textBox.Text) > Me.Maximum Then
                _textBox.Text = Me.Maximum
            End If
        End If
    End Sub

    Protected Friend Shared Function GetPrivateField(Of T As Control)(ByVal ctrl As DSNumericUpDown, ByVal fieldName As String) As T
        ' The lookup is on NumericUpDown rather than on the instance's own type, so subclasses
        ' still find the field. Nothing is returned if the field is absent or is not a T.
        Dim fieldInfo As FieldInfo = GetType(NumericUpDown).GetField(fieldName, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.FlattenHierarchy)
        If fieldInfo Is Nothing Then
            Return Nothing
        End If
        Return TryCast(fieldInfo.GetValue(ctrl), T)
    End Function

    Private Function GetClipboardText() As String
        Dim data As IDataObject = System.Windows.Forms.Clipboard.GetDataObject

        If data.GetDataPresent(DataFormats.Text) Then
            Return CType(data.GetData(DataFormats.Text), String)
        End If

        Return ""
    End Function

    Private Function CheckNewValue(ByVal newText As String) As Boolean
        If IsNumeric(newText) Then
            Dim baseText As String = Me.Text

            ' The selection indices come from the inner box and are applied to Me.Text. For
            ' example, with "45" and the "5" selected, typing "9" gives "49".
            If _textBox.SelectionLength <> 0 Then
                baseText = baseText.Remove(_textBox.SelectionStart, _textBox.SelectionLength)
            End If

            Dim afterText As String = baseText.Insert(_textBox.SelectionStart, newText)

            If IsNumeric(afterText) Then
                ' Only the upper bound is checked while typing, because values below Minimum are
                ' needed on the way ("1" before "15" when Minimum is 10). LostFocus applies the
                ' lower bound.
                If CType(afterText, Double) > Me.Maximum Then
                    Return False
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If

        Return True
    End Function
End Class

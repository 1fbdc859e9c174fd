''' <summary>
''' Builds a form with three MyLabel fields and a clear button, and sends each typed character to
''' whichever MyLabel is active. The isFirst flag makes the next key replace that field's text
''' instead of appending to it, and the key handler clears the flag after using it.
''' </summary>
Public Class Form1
    Inherits Form

    Public isFirst As Boolean
    Friend ButtonClear As New Button With {.Text = "C", .Top = 90}
    Friend TextBoxBalance As New MyLabel With {.Name = "TextBoxBalance", .Tag2 = "C2", .BackColor = SystemColors.Window}
    Friend TextBoxRate As New MyLabel With {.Name = "TextBoxRate", .Tag2 = "P2", .BackColor = SystemColors.Window, .Top = 30}
    Friend TextBoxLastPayment As New MyLabel With {.Name = "TextBoxLastPayment", .Tag2 = "C2", .BackColor = SystemColors.Window, .Top = 60}

    Public Sub New()
        ' KeyPreview makes the form's KeyPress handler run for keys typed while a field has focus.
        KeyPreview = True
        Controls.AddRange({TextBoxBalance, TextBoxRate, TextBoxLastPayment, ButtonClear})
    End Sub

    Private Sub Form1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Dim field As MyLabel = TryCast(ActiveControl, MyLabel)
        If field Is Nothing Then Exit Sub
        ' With text "12" and key "3", this gives "3" if isFirst is set and "123" if not.
        field.Text = If(isFirst, "", field.Text) & e.KeyChar
        isFirst = False
    End Sub
End Class

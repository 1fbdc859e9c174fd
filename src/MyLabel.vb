''' <summary>
''' A Label that works as a focusable number field: Enter highlights it in bold, and Leave restores
''' normal colours and reformats its text as a number using Tag2 as the format string. A click
''' selects the label so that Enter fires. Leave also sets Form1.isFirst to True. Any text change,
''' except on TextBoxBalance, sets Form1's clear button to "CE".
''' </summary>
Public Class MyLabel
    Inherits Windows.Forms.Label

    Private tag2Field As String

    Public Property Tag2() As String
        Get
            Return Me.tag2Field
        End Get
        Set(value As String)
            Me.tag2Field = value
        End Set
    End Property


    Private Sub Label_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        ' A label named "TextBoxLastPayment" is never selected by a click, so it gets no highlight
        ' from clicking.
        If sender.name = "TextBoxLastPayment" Then Exit Sub
        Me.Select()
    End Sub

    Private Sub Label_Leave(sender As Object, e As EventArgs) Handles MyBase.Leave
        Me.BackColor = SystemColors.Window
        Me.ForeColor = SystemColors.ControlText
        Me.Font = New Drawing.Font("Microsoft Sans Serif", 8.25!, Drawing.FontStyle.Regular)
        Form1.isFirst = True
        ' The "P" format multiplies by 100, so the text is divided first: "5%" becomes 5, then
        ' 0.05, then a percentage with two decimals.
        If sender.tag2 = "P2" Then
            Dim X As Double
            Double.TryParse(Replace(Me.Text, "%", ""), X)
            Me.Text = (X / 100.0).ToString(sender.tag2)
        Else
            ' Text that is empty or not numeric once "$" is removed counts as 0, and
            ' Tag2 is used directly as the format string.
            Dim X As Double
            Double.TryParse(Replace(Me.Text, "$", ""), X)
            Me.Text = X.ToString(sender.tag2)
        End If
    End Sub

    Private Sub Label_Enter(sender As Object, e As EventArgs) Handles MyBase.Enter
        Me.BackColor = SystemColors.ActiveCaption
        Me.ForeColor = SystemColors.Info
        Me.Font = New Drawing.Font("Microsoft Sans Serif", 8.25!, Drawing.FontStyle.Bold)
    End Sub

    Private Sub Label_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles MyBase.PreviewKeyDown
        Select Case e.KeyCode
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                ' Marking arrow keys as input keys sends them to this control's key events instead
                ' of letting focus navigation take them.
                e.IsInputKey = True
            Case Else
        End Select

    End Sub

    Private Sub Label_TextChanged(sender As Object, e As EventArgs) Handles MyBase.TextChanged
        If Not sender.name = "TextBoxBalance" Then Form1.ButtonClear.Text = "CE"
    End Sub

End Class

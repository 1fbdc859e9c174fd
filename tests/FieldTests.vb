''' <summary>
''' Drives the default Form1 instance by calling Control's protected On* methods through reflection,
''' so clicks and keys fire without real input. The tests share that one form, so a test that needs
''' a known starting state resets the text or caption first.
''' </summary>
Public Class FieldTests
    ReadOnly MainForm As ElroNia.Form1 = ElroNia.My.MyProject.Forms.Form1

    Public Sub New()
        MainForm.Show()
        MainForm.isFirst = True
    End Sub

    Private Sub Raise(target As Control, name As String, e As EventArgs)
        ' NonPublic and Instance find the protected method on Control, and Invoke dispatches
        ' virtually, so any override on the target runs.
        GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {e})
    End Sub

    ''' <summary>
    ''' With the default empty keys, only the click is raised.
    ''' </summary>
    Private Sub ClickAndType(field As Control, Optional keys As String = "")
        Raise(field, "OnClick", EventArgs.Empty)
        For Each key In keys
            ' Keys go to the form rather than the field, so they reach the focused field through
            ' Form1's KeyPress handler.
            Raise(MainForm, "OnKeyPress", New KeyPressEventArgs(key))
        Next
    End Sub

    <Fact>
    Public Sub ClickSelectsAFieldButNotLastPayment()
        ClickAndType(MainForm.TextBoxRate)
        ClickAndType(MainForm.TextBoxLastPayment)
        Assert.Same(MainForm.TextBoxRate, MainForm.ActiveControl)
        Assert.True(MainForm.TextBoxRate.Font.Bold)
    End Sub

    <Fact>
    Public Sub FirstKeyAfterLeavingReplaces()
        ClickAndType(MainForm.TextBoxBalance, "12")
        ClickAndType(MainForm.TextBoxRate)
        ClickAndType(MainForm.TextBoxBalance, "34")
        Assert.Equal("34", MainForm.TextBoxBalance.Text)
    End Sub

    <Fact>
    Public Sub LeavingFormatsByTag2()
        ClickAndType(MainForm.TextBoxBalance, "1234.5")
        ClickAndType(MainForm.TextBoxRate, "5%")
        ClickAndType(MainForm.TextBoxBalance)
        ClickAndType(MainForm.TextBoxRate)
        Assert.Equal("$1,234.50", MainForm.TextBoxBalance.Text)
        Assert.Equal("5.00 %", MainForm.TextBoxRate.Text)
    End Sub

    <Fact>
    Public Sub LeavingAFieldWithNoNumberShowsZero()
        MainForm.TextBoxRate.Text = ""
        ClickAndType(MainForm.TextBoxRate)
        ClickAndType(MainForm.TextBoxBalance, "x")
        ClickAndType(MainForm.TextBoxRate)
        Assert.Equal("$0.00", MainForm.TextBoxBalance.Text)
    End Sub

    <Fact>
    Public Sub TypingTurnsClearToCEButNotInBalance()
        MainForm.ButtonClear.Text = "C"
        ClickAndType(MainForm.TextBoxBalance, "1")
        Assert.Equal("C", MainForm.ButtonClear.Text)
        ClickAndType(MainForm.TextBoxRate, "1")
        Assert.Equal("CE", MainForm.ButtonClear.Text)
    End Sub

    <Fact>
    Public Sub ArrowKeysStayWithTheField()
        ' IsInputKey starts False, so a True result means a handler claimed the Down key.
        Dim e As New PreviewKeyDownEventArgs(Keys.Down)
        Raise(MainForm.TextBoxBalance, "OnPreviewKeyDown", e)
        Assert.True(e.IsInputKey)
    End Sub
End Class

Public Class NumberTextBoxTests
    Inherits TestSupport

    ' Shows the box on a form beside a button, types text into it as a user would and moves the
    ' focus to the button, as clicking a form's button does. Gives the message the box showed
    ' ("" for none); refused tells whether the focus stayed in the box.
    Private Function typeAndLeave(ByVal box As numberTextBox.numberTextBox, ByVal text As String, ByRef refused As Boolean) As String
        Dim before = messages.Count
        Using f As New Form, other As New Button
            other.Top = 40
            f.Controls.Add(box)
            f.Controls.Add(other)
            f.Show()
            enter(box, text)
            other.Focus()
            refused = f.ActiveControl Is box
        End Using
        Return String.Concat(messages.Skip(before))
    End Function

    <Fact>
    Public Sub NumberInRangeIsAccepted()
        Dim refused As Boolean
        Assert.Equal("", typeAndLeave(New numberTextBox.numberTextBox With {.Min = 3, .Max = 10000}, "20", refused))
        Assert.False(refused)
    End Sub

    <Fact>
    Public Sub NumberOutOfRangeIsRefused()
        ' the Monte Carlo runs box of Step5_Risk: 3 to 10000
        Dim refused As Boolean
        Assert.Contains("is greater than maximum allowable value of", typeAndLeave(New numberTextBox.numberTextBox With {.Min = 3, .Max = 10000}, "20000", refused))
        Assert.True(refused)
    End Sub

    <Fact>
    Public Sub CommaIsTheDecimalMarkOnlyWithUseCommaInNumber()
        Dim refused As Boolean
        Assert.StartsWith("Comma (,) not valid in number", typeAndLeave(New numberTextBox.numberTextBox, "1,5", refused))
        Assert.True(refused)
        Assert.Equal("", typeAndLeave(New numberTextBox.numberTextBox With {.UseCommaInNumber = True}, "1,5", refused))
        Assert.False(refused)
    End Sub

    <Fact>
    Public Sub NDIsTakenOnlyWhereBlankNDNADashAllowed()
        Dim refused As Boolean
        Assert.Equal("", typeAndLeave(New numberTextBox.numberTextBox With {.blank_ND_NA_dash_Allowed = True}, "nd", refused))
        Assert.False(refused)
        Assert.Contains("It must be numeric", typeAndLeave(New numberTextBox.numberTextBox, "ND", refused))
        Assert.True(refused)
    End Sub

End Class

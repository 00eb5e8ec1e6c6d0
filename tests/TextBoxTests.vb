''' <summary>
''' Checks cctTextBox on the registration screen's fields and in isolation: the focus colour
''' replacing the saved back colour and coming back on leave, and the key filter, fed through a
''' subclass that calls the protected OnKeyPress.
''' </summary>
Public Class TextBoxTests
    Inherits ScreenTest

    <Fact>
    Public Sub FocusedFieldShowsItsColourAndGivesItBack()
        Dim frm = OpenScreen("Trial")
        Dim clrPlain = frm.txtRegistration.BackColor
        frm.txtRegistration.Focus()
        Assert.Equal(Color.Yellow, frm.txtRegistration.BackColor)
        ' Moving focus raises Leave on txtRegistration, which restores the colour it saved on
        ' Enter.
        frm.txtUserName.Focus()
        Assert.Equal(clrPlain, frm.txtRegistration.BackColor)
        Assert.Equal(Color.Yellow, frm.txtUserName.BackColor)
    End Sub

    ' Xvfb has no window manager to make a form active, so keys are handed to OnKeyPress directly.
    Private Class TypedTextBox
        Inherits CustomControl.cctTextBox

        Public Function Refuses(ByVal chrKey As Char) As Boolean
            Dim e As New KeyPressEventArgs(chrKey)
            OnKeyPress(e)
            Return e.Handled
        End Function
    End Class

    <Fact>
    Public Sub TypedCharactersAreFilteredByTheLists()
        Dim txt As New TypedTextBox
        ' Both lists empty, so nothing is refused.
        Assert.False(txt.Refuses("a"c))

        txt.WhiteList = "0123456789"
        txt.BlackList = "5"
        Assert.False(txt.Refuses("1"c))
        Assert.True(txt.Refuses("a"c))
        ' "5" is in WhiteList, yet BlackList refuses it: both checks run and either one sets
        ' Handled.
        Assert.True(txt.Refuses("5"c))
    End Sub

End Class

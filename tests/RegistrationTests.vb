''' <summary>
''' Drives frmRegistration through ScreenTest's OpenScreen and then reads the registry values it
''' leaves under the tests' key with StoredValue, whose names carry the master key as a suffix
''' (rgn_Trial, frd_Trial). The tests cover entering a matching code and a different one, keeping
''' the first-run date once stored, a stored code the screen cannot read, a master key that closes
''' the screen, and the application's Run path with command-line arguments.
''' </summary>
Public Class RegistrationTests
    Inherits ScreenTest

    <Fact>
    Public Sub TrialRegistersTheRightCodeUnderTrialNames()
        Dim frm = OpenScreen("Trial")
        Assert.Equal("レジスト画面", frm.Text)
        frm.txtUserName.Text = "Taro"
        frm.txtRegistration.Text = "1234567"
        frm.cmdEntry.PerformClick()
        Assert.True(frm.Registration)
        Assert.True(frm.IsDisposed)
        Assert.NotNull(StoredValue("rgn_Trial"))
        ' Only the suffixed name may be written.
        Assert.Null(StoredValue("rgn"))

        ' A new form under the same key must read back what the first entry stored: the registered
        ' state, the user name, a locked code field and the relabelled cancel button.
        frm = OpenScreen("Trial")
        Assert.True(frm.Registration)
        Assert.Equal("登録いただきありがとうございます", frm.Text)
        Assert.Equal("Taro", frm.txtUserName.Text)
        Assert.False(frm.txtRegistration.Enabled)
        Assert.Equal("閉じる", frm.cmdCancel.Text)
    End Sub

    <Fact>
    Public Sub WrongCodeStoresNothing()
        Dim frm = OpenScreen("Trial")
        frm.txtRegistration.Text = "7654321"
        frm.cmdEntry.PerformClick()
        Assert.False(frm.Registration)
        ' A refused code leaves the form open so the user can try again.
        Assert.False(frm.IsDisposed)
        Assert.Null(StoredValue("rgn_Trial"))
    End Sub

    <Fact>
    Public Sub FirstRunDateIsKeptFromTheFirstOpen()
        Assert.Equal(Today, OpenScreen("Trial").FirstRunDate)
        ' Overwriting the date with a marker shows that a second open leaves an existing value
        ' alone.
        StoredValue("frd_Trial") = "kept"
        OpenScreen("Trial")
        Assert.Equal("kept", StoredValue("frd_Trial"))
    End Sub

    <Fact>
    Public Sub StoredCodeThatDoesNotDecryptReadsAsUnregistered()
        StoredValue("rgn_Trial") = "not a code"
        Dim frm = OpenScreen("Trial")
        Assert.False(frm.Registration)
        Assert.True(frm.txtRegistration.Enabled)
    End Sub

    <Fact>
    Public Sub WrongMasterKeyClosesTheScreen()
        Dim frm = OpenScreen("Wrong")
        ' With the default flag the timer never closes the screen, so this one close is another
        ' form, and the screen disposed itself.
        Assert.Equal(1, ClosedForms)
        Assert.True(frm.IsDisposed)
        Assert.False(frm.Registration)
        Assert.Null(StoredValue("frd_Trial"))
    End Sub

    <Fact>
    Public Sub StartOpensTheScreenFromTheCommandLine()
        ' True lets the timer close the screen too, so Run does not wait on it; the count includes
        ' the screen.
        WhileClosingForms(Sub() Call New My.MyApplication().Run({"Trial", RegistryKey, "1234567"}), True)
        Assert.Equal(2, ClosedForms)
        Assert.NotNull(StoredValue("frd_Trial"))
    End Sub

    <Fact>
    Public Sub StartEndsQuietlyOnAWrongMasterKey()
        WhileClosingForms(Sub() Call New My.MyApplication().Run({"Wrong", RegistryKey, "1234567"}))
        Assert.Equal(1, ClosedForms)
    End Sub

End Class

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens the registration screen under a registry key of the tests' own, which is deleted before
''' and after each test. A timer closes the message boxes that the screen shows.
''' </summary>
Public MustInherit Class ScreenTest
    Implements IDisposable

    ''' <summary>
    ''' Subkey under HKCU\Software\Reg that every test writes to; Dispose deletes it.
    ''' </summary>
    Protected Const RegistryKey As String = "ZenvaVexTests"
    ''' <summary>
    ''' xUnit builds a new instance per test, so this count starts at zero in each test.
    ''' </summary>
    Protected ClosedForms As Integer

    Protected Sub New()
        ' Clears forms and registry values that an earlier failed test may have left behind.
        Dispose()
    End Sub

    Protected Sub WhileClosingForms(ByVal action As Action, Optional ByVal blnScreenToo As Boolean = False)
        ' The WinForms Timer ticks from the UI message loop, so it still fires while action waits
        ' in a modal box; Using stops it once action returns.
        Using objTimer As New Timer With {.Interval = 100}
            AddHandler objTimer.Tick, Sub()
                                          ' ToArray copies the list, since closing a form changes
                                          ' Application.OpenForms during the loop.
                                          For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                              If blnScreenToo OrElse Not TypeOf objForm Is frmRegistration Then
                                                  objForm.Close()
                                                  ClosedForms += 1
                                              End If
                                          Next
                                      End Sub
            objTimer.Start()
            action()
        End Using
    End Sub

    Protected Function OpenScreen(ByVal strMasterKey As String) As frmRegistration
        Dim frm As frmRegistration = Nothing
        WhileClosingForms(Sub() frm = New frmRegistration(strMasterKey, RegistryKey, "1234567"))
        ' A form that closed itself in its constructor is returned unshown, because Show on a
        ' disposed form throws.
        If Not frm.IsDisposed Then frm.Show()
        Return frm
    End Function

    Protected Property StoredValue(ByVal strName As String) As Object
        Get
            ' Nothing when the subkey has not been created yet.
            Using regKey = Registry.CurrentUser.OpenSubKey("Software\Reg\" & RegistryKey)
                Return If(regKey Is Nothing, Nothing, regKey.GetValue(strName))
            End Using
        End Get
        Set(ByVal value As Object)
            Using regKey = Registry.CurrentUser.CreateSubKey("Software\Reg\" & RegistryKey)
                regKey.SetValue(strName, value)
            End Using
        End Set
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToArray()
            objForm.Dispose()
        Next
        ' False: no error when the subkey does not exist.
        Registry.CurrentUser.DeleteSubKeyTree("Software\Reg\" & RegistryKey, False)
    End Sub

End Class

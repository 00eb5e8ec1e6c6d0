''' <summary>
''' Gives the key that a master key stands for; frmRegistration chooses its mode from it.
''' </summary>
Public Class clsKey

    Public Function Key(ByVal strMasterKey As String) As String
        Return strMasterKey
    End Function

End Class

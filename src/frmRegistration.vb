' Runs a program's registration dialog: the constructor checks the master key, then reads an
' encrypted registration code from HKEY_CURRENT_USER\Software\Reg\<registry key> and either shows
' the form as already registered or records the first run date of a trial. Entering the expected
' code encrypts it and stores it, with the user name, under that same key. Every stored value is
' Rijndael ciphertext in Base64, keyed from the master key. In trial mode every value name gains a
' "_Trial" suffix, so mfnc_blnRegistration must settle the mode before any registry read or write.
Option Explicit On
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Text

Public Class frmRegistration
    Private Const mcst_strProgramName As String = "レジスト画面"
    Private Const mcst_strProgramID As String = "RegForm"
    ''' <summary>
    ''' Registry value names for the code, first run date and user name; strTrialKey decides the
    ''' name actually used.
    ''' </summary>
    Private Const mcst_strRegistryName As String = "rgn"
    Private Const mcst_strFirstRunDate As String = "frd"
    Private Const mcst_strEntryUserName As String = "eun"
    Private m_strTitle As String
    Private m_strMasterKey As String
    Private m_strRegistryKey As String
    Private m_strUserName As String
    Private m_strRegistration As String
    Private m_strFirstRunDate As String
    Private m_blnError As Boolean
    Private m_blnRegistration As Boolean
    ''' <summary>
    ''' Set only by mfnc_blnRegistration; strTrialKey reads it to choose between full and trial
    ''' value names.
    ''' </summary>
    Private m_blnTrial As Boolean

    Public Sub New(ByVal strMasterKey As String, ByVal strRegistryKey As String, ByVal strRegistration As String)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        m_strMasterKey = strMasterKey
        m_strRegistryKey = strRegistryKey
        m_strRegistration = strRegistration
        ' The master key check must come first, because it fixes m_blnTrial and with it every
        ' value name read below.
        If mfnc_blnRegistration() = True Then
            m_blnRegistration = False
            ' mfnc_strValue also loads m_strUserName when a code is stored; a missing or
            ' undecryptable value yields "" and so fails this comparison.
            If mfnc_strValue() = strRegistration Then
                txtUserName.Text = m_strUserName
                txtRegistration.Text = m_strRegistration
                txtUserName.Enabled = False
                txtRegistration.Enabled = False
                cmdEntry.Visible = False
                cmdCancel.Text = "閉じる"
                m_strTitle = "登録いただきありがとうございます"
                m_blnRegistration = True
            Else
                ' Today's date is written only when no first run date is stored yet, so later runs
                ' keep the original trial start.
                If mfnc_blnNewReg() = False Then
                    mfnc_blnEntFirstRunDate()
                End If
                m_strFirstRunDate = mfnc_datFirstRunDate()
                m_strTitle = mcst_strProgramName
            End If
        Else
            Me.Close()
        End If

    End Sub

    Public ReadOnly Property FirstRunDate() As DateTime
        Get
            Return mfnc_datFirstRunDate()
        End Get
    End Property
    Public ReadOnly Property Registration() As Boolean
        Get
            Return m_blnRegistration
        End Get
    End Property
    ''' <summary>
    ''' Returns True for a full or trial master key and False otherwise, setting m_blnTrial in the
    ''' first two cases.
    ''' </summary>
    Private Function mfnc_blnRegistration() As Boolean
        Dim blnRet As Boolean = False
        Dim objKey As clsKey
        Dim strMsg As String = ""

        objKey = New clsKey
        ' Matches the value clsKey returns for the master key: one fixed string means full mode,
        ' "Trial" means trial mode, and anything else shows a rejection message.
        Select Case objKey.Key(m_strMasterKey)
            Case "HPuAN21Qp6IfVMD2446LA"
                m_blnTrial = False
                blnRet = True
            Case "Trial"
                strMsg = mcst_strProgramName & " は現在試用中です。"
                MsgBox(strMsg, MsgBoxStyle.Information, mcst_strProgramName)
                m_blnTrial = True
                blnRet = True
            Case Else
                strMsg = "マスターキーが間違っています。"
                MsgBox(strMsg, MsgBoxStyle.Information, mcst_strProgramName)
                blnRet = False
        End Select

        Return blnRet
    End Function
    Private Sub frmRegistration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = m_strTitle
    End Sub
    Private Sub cmdEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEntry.Click
        ' The comparison is exact and case-sensitive against the code given to the constructor; on
        ' a mismatch nothing is saved and the form stays open.
        If txtRegistration.Text = m_strRegistration Then
            Dim regKey As RegistryKey
            Dim strValue As String
            strValue = EncryptString(txtRegistration.Text.Trim)
            ' CreateSubKey opens the key if it already exists, so earlier values such as the first
            ' run date are kept.
            regKey = Registry.CurrentUser.CreateSubKey("Software\Reg\" & m_strRegistryKey)

            regKey.SetValue(strTrialKey(mcst_strRegistryName), strValue)
            strValue = EncryptString(txtUserName.Text.Trim)
            regKey.SetValue(strTrialKey(mcst_strEntryUserName), strValue)
            regKey.Close()
            ' Read by the caller through the Registration property after the form closes.
            m_blnRegistration = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' For example, "rgn" becomes "rgn_Trial" in trial mode, keeping trial and full data in
    ''' separate values.
    ''' </summary>
    Private Function strTrialKey(ByVal strKey As String) As String
        Dim strRet As String
        strRet = strKey

        If m_blnTrial = True Then strRet = strRet & "_Trial"
        Return strRet
    End Function
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    Private Function EncryptString(ByVal sourceString As String) As String

        'Rijndaelオブジェクトの作成
        Dim rijndael As New System.Security.Cryptography.RijndaelManaged()

        'キーを生成
        Dim key As Byte() = Nothing
        Dim iv As Byte() = Nothing
        ' The same master key and fixed salt always derive the same key and IV, which is what lets
        ' DecryptString reverse this output.
        GenerateKeyFromPassword(m_strMasterKey, rijndael.KeySize, key, rijndael.BlockSize, iv)
        rijndael.Key = key
        rijndael.IV = iv

        '文字列をバイト型配列に変換
        Dim strBytes As Byte() = _
            System.Text.Encoding.UTF8.GetBytes(sourceString)

        '暗号化するためのオブジェクトを作成
        Dim encryptor As System.Security.Cryptography.ICryptoTransform = _
            rijndael.CreateEncryptor()
        '暗号化する
        Dim encBytes As Byte() = encryptor.TransformFinalBlock( _
            strBytes, 0, strBytes.Length)
        '後始末
        encryptor.Dispose()

        ' With the default PKCS7 padding a 3-byte input pads to one 16-byte block, which encodes
        ' as 24 Base64 characters.
        Return System.Convert.ToBase64String(encBytes)

    End Function
    Private Function DecryptString(ByVal sourceString As String) As String

        Dim strRtn As String = ""
        ' Any failure, such as invalid Base64 or padding that does not check out under the derived
        ' key, leaves the result as "".
        Try
            'Rijndaelオブジェクトの作成
            Dim rijndael As New _
                System.Security.Cryptography.RijndaelManaged()

            'キーを生成
            Dim key As Byte() = Nothing
            Dim iv As Byte() = Nothing
            GenerateKeyFromPassword(m_strMasterKey, rijndael.KeySize, key, rijndael.BlockSize, iv)
            rijndael.Key = key
            rijndael.IV = iv

            '文字列をバイト型配列に変換
            Dim strBytes As Byte() = _
                System.Convert.FromBase64String(sourceString)

            '暗号化解除するためのオブジェクトを作成
            Dim decryptor As System.Security.Cryptography.ICryptoTransform = _
                rijndael.CreateDecryptor
            '暗号化解除する
            Dim decBytes As Byte() = _
                decryptor.TransformFinalBlock(strBytes, 0, strBytes.Length)
            '後始末
            decryptor.Dispose()

            strRtn = System.Text.Encoding.UTF8.GetString(decBytes)
        Catch ex As Exception
        End Try
        Return strRtn
    End Function
    Private Sub GenerateKeyFromPassword(ByVal password As String, _
        ByVal keySize As Integer, ByRef key As Byte(), _
        ByVal blockSize As Integer, ByRef iv As Byte())
        'パスワードから共有キーと初期化ベクタを作成
        Dim salt() As Byte = System.Text.Encoding.UTF8.GetBytes("saltは必ず8バイト以上")
        'Rfc2898DeriveBytesオブジェクトを作成する
        Dim deriveBytes As _
            New System.Security.Cryptography.Rfc2898DeriveBytes(password, salt)
        '反復回数を設定する
        deriveBytes.IterationCount = 1000

        'キーと初期化ベクタを生成する
        key = deriveBytes.GetBytes(keySize \ 8)
        ' GetBytes continues the same derived stream, so the IV is the bytes after the key; with
        ' RijndaelManaged defaults that is 32 key bytes, then 16 IV bytes.
        iv = deriveBytes.GetBytes(blockSize \ 8)
    End Sub
    Private Function mfnc_strValue() As String

        Dim strRet As String = ""

        Try
            Dim regKey As RegistryKey
            regKey = Registry.CurrentUser.OpenSubKey("Software\Reg\" & m_strRegistryKey, False)

            If regKey Is Nothing Then
            Else
                ' A missing value comes back as "", which skips decryption and returns "".
                strRet = regKey.GetValue(strTrialKey(mcst_strRegistryName), "")
                If strRet.Trim.Length > 0 Then
                    strRet = DecryptString(strRet)
                    m_strUserName = DecryptString(regKey.GetValue(strTrialKey(mcst_strEntryUserName), ""))
                End If
                regKey.Close()
            End If

        Catch ex As Exception
        End Try

        Return strRet
    End Function
    ''' <summary>
    ''' Returns the default DateTime when the key or value is missing or the decrypted text is not a
    ''' date.
    ''' </summary>
    Private Function mfnc_datFirstRunDate() As DateTime

        Dim datRet As DateTime
        Dim strRet As String

        datRet = Nothing
        strRet = ""
        Try
            Dim regKey As RegistryKey
            regKey = Registry.CurrentUser.OpenSubKey("Software\Reg\" & m_strRegistryKey, False)

            If regKey Is Nothing Then
            Else
                strRet = regKey.GetValue(strTrialKey(mcst_strFirstRunDate), "")
                strRet = DecryptString(strRet)
                If IsDate(strRet) Then datRet = DateValue(strRet)
            End If
            regKey.Close()

        Catch ex As Exception
            m_blnError = True
        End Try

        Return datRet
    End Function
    Private Sub mfnc_blnEntFirstRunDate()

        Try
            Dim regKey As RegistryKey
            Dim strValue As String
            ' The date is stored as text in yyyy/MM/dd form, and mfnc_datFirstRunDate parses it
            ' back with DateValue.
            strValue = EncryptString(Format(Now, "yyyy/MM/dd"))
            regKey = Registry.CurrentUser.CreateSubKey("Software\Reg\" & m_strRegistryKey)

            regKey.SetValue(strTrialKey(mcst_strFirstRunDate), strValue)
            regKey.Close()

        Catch ex As Exception
            m_blnError = True
        End Try
    End Sub
    ''' <summary>
    ''' True means a first run date value is already stored under the current value name, which
    ''' tells the constructor not to overwrite it.
    ''' </summary>
    Private Function mfnc_blnNewReg() As Boolean

        Dim blnRet As Boolean = False

        Try
            Dim regKey As RegistryKey
            regKey = Registry.CurrentUser.OpenSubKey("Software\Reg\" & m_strRegistryKey, False)
            If Not (regKey Is Nothing) Then
                If regKey.GetValue(strTrialKey(mcst_strFirstRunDate), "").trim.length > 0 Then blnRet = True
            End If

            regKey.Close()

        Catch ex As Exception

        End Try

        Return blnRet
    End Function

End Class

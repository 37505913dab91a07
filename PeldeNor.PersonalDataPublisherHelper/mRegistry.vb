Imports Microsoft.Win32

''' <summary>
''' Registry primitives behind Read/WriteSettingFromRegistry. Values are stored as strings.
''' </summary>
Public Module mRegistry

    Public Sub WriteToRegistry(ByVal hive As RegistryHive, ByVal strKeyPath As String, ByVal strValueName As String, ByVal strValue As String)
        Using objKey As RegistryKey = RegistryKey.OpenBaseKey(hive, RegistryView.Default).CreateSubKey(strKeyPath)
            objKey.SetValue(strValueName, strValue)
        End Using
    End Sub

    ''' <summary>
    ''' Returns strDefault when the key or the value does not exist.
    ''' </summary>
    Public Function ReadFromRegistry(ByVal hive As RegistryHive, ByVal strKeyPath As String, ByVal strValueName As String, ByVal strDefault As String) As String
        Using objKey As RegistryKey = RegistryKey.OpenBaseKey(hive, RegistryView.Default).OpenSubKey(strKeyPath)
            If objKey Is Nothing Then Return strDefault
            Return CStr(objKey.GetValue(strValueName, strDefault))
        End Using
    End Function

    ''' <summary>
    ''' Deletes the key with its subkeys; False when it did not exist.
    ''' </summary>
    Public Function DeleteKey(ByVal hive As RegistryHive, ByVal strKeyPath As String) As Boolean
        Dim objBase As RegistryKey = RegistryKey.OpenBaseKey(hive, RegistryView.Default)
        Using objKey As RegistryKey = objBase.OpenSubKey(strKeyPath)
            If objKey Is Nothing Then Return False
        End Using
        objBase.DeleteSubKeyTree(strKeyPath)
        Return True
    End Function

    ''' <summary>
    ''' Encrypts stored secrets (credentials, licence data) with AES; the result is Base64.
    ''' </summary>
    Public Function fncEncrypt(ByVal strText As String) As String
        If strText = "" Then Return ""
        Using objAes As System.Security.Cryptography.Aes = GetCipher()
            Dim bytData As Byte() = System.Text.Encoding.UTF8.GetBytes(strText)
            Return Convert.ToBase64String(objAes.CreateEncryptor().TransformFinalBlock(bytData, 0, bytData.Length))
        End Using
    End Function

    ''' <summary>
    ''' Reverses fncEncrypt; text that was not made by it gives "".
    ''' </summary>
    Public Function fncDecrypt(ByVal strText As String) As String
        If strText = "" Then Return ""
        Try
            Using objAes As System.Security.Cryptography.Aes = GetCipher()
                Dim bytData As Byte() = Convert.FromBase64String(strText)
                Return System.Text.Encoding.UTF8.GetString(objAes.CreateDecryptor().TransformFinalBlock(bytData, 0, bytData.Length))
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Function GetCipher() As System.Security.Cryptography.Aes
        Dim objKey As New System.Security.Cryptography.Rfc2898DeriveBytes(APP_CODE & TOOLBARNAME, System.Text.Encoding.UTF8.GetBytes("Software\PeldeNor\DPOS"), 1000)
        Dim objAes As System.Security.Cryptography.Aes = System.Security.Cryptography.Aes.Create()
        objAes.Key = objKey.GetBytes(32)
        objAes.IV = objKey.GetBytes(16)
        Return objAes
    End Function
End Module

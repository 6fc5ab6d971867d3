Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.Security.Cryptography

Public MustInherit Class SettingsBase
    Public Property SettingsPath As String = Nothing
    Public Property EncryptionKey As String = Nothing

    ' These read/write functions will be provided by a derived class
    Public MustOverride Sub ReadSettings(reader As UserSettingsReader)
    Public MustOverride Sub WriteSettings(writer As UserSettingsWriter)

    ' Load all the settings
    Public Sub Load()
        Dim reader As UserSettingsReader = New UserSettingsReader(EncryptionKey)
        reader.Load(SettingsPath)
        ReadSettings(reader)
    End Sub

    ' Save all the settings
    Public Sub Save()
        Dim writer As UserSettingsWriter = New UserSettingsWriter(EncryptionKey)
        WriteSettings(writer)
        writer.Save(SettingsPath)
    End Sub

End Class

Public Class UserSettingsWriter
    Protected _doc As XmlDocument = Nothing
    Protected _encryptionKey As String

    ' Constructor
    Public Sub New(encryptionKey As String)
        _encryptionKey = encryptionKey
        _doc = New XmlDocument
        _doc.AppendChild(_doc.CreateNode(XmlNodeType.XmlDeclaration, Nothing, Nothing))
        _doc.AppendChild(_doc.CreateElement("Settings"))
    End Sub

    ' Save the settings to a file
    Public Sub Save(filename As String)
        _doc.Save(filename)
    End Sub

    '-------------------------------------------
    ' Write settings
    '-------------------------------------------

    ' Write a string value
    Public Sub Write(key As String, value As String)
        WriteNodeValue(key, If(value IsNot Nothing, value, String.Empty))
    End Sub

    ' Write an integer value
    Public Sub Write(key As String, value As Integer)
        WriteNodeValue(key, value)
    End Sub

    ' Write a double value
    Public Sub Write(key As String, value As Double)
        WriteNodeValue(key, value)
    End Sub

    ' Write a boolean value
    Public Sub Write(key As String, value As Boolean)
        WriteNodeValue(key, value)
    End Sub

    ' Write a date/time value
    Public Sub Write(key As String, value As DateTime)
        WriteNodeValue(key, value)
    End Sub

    ' Write a string as encrypted
    Public Sub WriteEncrypted(key As String, value As String)
        Dim enc As SimpleEncryption = New SimpleEncryption(_encryptionKey)
        WriteNodeValue(key, enc.Encrypt(If(value IsNot Nothing, value, String.Empty)))
    End Sub

    '
    ' Helper for writing the node value
    '
    Protected Sub WriteNodeValue(key As String, value As Object)
        Dim elt As XmlElement = _doc.CreateElement(key)
        elt.InnerText = value.ToString
        _doc.DocumentElement.AppendChild(elt)
    End Sub

End Class

Public Class UserSettingsReader
    Protected _doc As XmlDocument = Nothing
    Protected _encryptionKey As String

    ' Constructor
    Public Sub New(encryptionKey As String)
        _encryptionKey = encryptionKey
        _doc = New XmlDocument
    End Sub

    ' Load settings from a file
    Public Sub Load(filename As String)
        _doc.Load(filename)
    End Sub

    '----------------------------------------------
    ' Read settings
    '----------------------------------------------

    ' Read a string value
    Public Function Read(key As String, defaultValue As String) As String
        Dim value As String = ReadNodeValue(key)

        If value IsNot Nothing Then
            Return value
        Else
            Return defaultValue
        End If
    End Function

    ' Read an integer value
    Public Function Read(key As String, defaultValue As Integer) As Integer
        Dim value As String = ReadNodeValue(key)
        Dim outValue As Integer = 0

        If Integer.TryParse(value, outValue) Then
            Return outValue
        Else
            Return defaultValue
        End If
    End Function

    ' Read a double value
    Public Function Read(key As String, defaultValue As Double) As Double
        Dim value As String = ReadNodeValue(key)
        Dim outValue As Double = 0

        If Double.TryParse(value, outValue) Then
            Return outValue
        Else
            Return defaultValue
        End If
    End Function

    ' Read a boolean value
    Public Function Read(key As String, defaultValue As Boolean) As Boolean
        Dim value As String = ReadNodeValue(key)
        Dim outValue As Boolean = False

        If Boolean.TryParse(value, outValue) Then
            Return outValue
        Else
            Return defaultValue
        End If
    End Function

    ' Read a date/time value
    Public Function Read(key As String, defaultValue As DateTime) As DateTime
        Dim value As String = ReadNodeValue(key)
        Dim outValue As DateTime = Nothing

        If DateTime.TryParse(value, outValue) Then
            Return outValue
        Else
            Return defaultValue
        End If
    End Function

    '
    ' Read/decrypt an encrypted setting
    '
    Public Function ReadEncrypted(key As String, defaultValue As String) As String
        Dim value As String = ReadNodeValue(key)

        If value IsNot Nothing Then
            Dim enc As SimpleEncryption = New SimpleEncryption(_encryptionKey)
            Return enc.Decrypt(value)

        Else
            Return defaultValue
        End If
    End Function

    '
    ' Helper for reading the node value
    '
    Protected Function ReadNodeValue(key As String) As String
        Dim node As XmlNode = _doc.DocumentElement.SelectSingleNode(key)
        If node IsNot Nothing AndAlso Not String.IsNullOrEmpty(node.InnerText) Then
            Return node.InnerText
        Else
            Return Nothing
        End If
    End Function

End Class

Public Class SimpleEncryption
    Private _key As String                              ' Encryption key
    Private ReadOnly IV() As Byte = {&HE4, &H11, &H25, &H10, &H0, &H4D, &HB2, &H3F}

    ' Constructor
    Public Sub New(key As String)
        _key = key
    End Sub

    ' The key for this encrypter object
    Public Property Key() As String
        Get
            Return _key
        End Get
        Set(ByVal value As String)
            _key = value
        End Set
    End Property

    '
    ' Encrypt a string and return the base64-encoded result
    '
    Public Function Encrypt(s As String) As String
        Dim encrypted As Byte() = Encoding.UTF8.GetBytes(s)

        Dim DES As TripleDESCryptoServiceProvider = New TripleDESCryptoServiceProvider

        '* Create a new MD5 Crypto Service Provider  
        Dim hashMD5 As MD5CryptoServiceProvider = New MD5CryptoServiceProvider

        '* Populate 'Key' array with the hashed key  
        DES.Key = hashMD5.ComputeHash(Encoding.UTF8.GetBytes(_key))

        ': Populate 'Vector' array with the Initialization Vector  
        DES.IV = IV

        ': Create encryption object from byte array and encrypt 
        Return Convert.ToBase64String(DES.CreateEncryptor().TransformFinalBlock(encrypted, 0, encrypted.Length))
    End Function

    '
    ' Decrypt a base64-encoded string and return the result
    '
    Public Function Decrypt(s As String) As String
        Try
            Dim encrypted As Byte() = Convert.FromBase64String(s)

            Dim DES As TripleDESCryptoServiceProvider = New TripleDESCryptoServiceProvider

            '* Create a new MD5 Crypto Service Provider  
            Dim hashMD5 As MD5CryptoServiceProvider = New MD5CryptoServiceProvider

            '* Populate 'Key' array with the hashed key  
            DES.Key = hashMD5.ComputeHash(Encoding.UTF8.GetBytes(_key))

            ': Populate 'Vector' array with the Initialization Vector  
            DES.IV = IV

            ': Create decryption object from byte array and decrypt 
            Return Encoding.UTF8.GetString(DES.CreateDecryptor().TransformFinalBlock(encrypted, 0, encrypted.Length))
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

End Class

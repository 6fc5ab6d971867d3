''' <summary>
''' Holds eight string settings for storage, maps, translation and payment services, and moves them
''' through a settings writer and reader under keys equal to the property names. WriteSettings and
''' ReadSettings must use identical key strings for each value to round-trip.
''' </summary>
Friend Class MyKeys
    Inherits SettingsBase

    Public Property AZStorageName As String
    Public Property AZBlobConainer As String
    Public Property AZKey As String
    Public Property AZBlobEndpoint As String

    Public Property BingMapsKey As String
    Public Property TranslateKey As String

    Public Property USAEPaySource As String
    Public Property USAEPayPIN As String

    ''' <summary>
    ''' Passes every property to WriteEncrypted under its own name, so renaming a key here needs the
    ''' same change in ReadSettings.
    ''' </summary>
    Public Overrides Sub WriteSettings(writer As UserSettingsWriter)
        writer.WriteEncrypted("AZStorageName", AZStorageName)
        writer.WriteEncrypted("AZBlobConainer", AZBlobConainer)
        writer.WriteEncrypted("AZKey", AZKey)
        writer.WriteEncrypted("AZBlobEndpoint", AZBlobEndpoint)

        writer.WriteEncrypted("BingMapsKey", BingMapsKey)
        writer.WriteEncrypted("TranslateKey", TranslateKey)

        writer.WriteEncrypted("USAEPaySource", USAEPaySource)
        writer.WriteEncrypted("USAEPayPIN", USAEPayPIN)
    End Sub

    ''' <summary>
    ''' Passes an empty string as the default for every key, including the spelling
    ''' "AZBlobConainer", which must match the key used when writing.
    ''' </summary>
    Public Overrides Sub ReadSettings(reader As UserSettingsReader)
        AZStorageName = reader.ReadEncrypted("AZStorageName", "")
        AZBlobConainer = reader.ReadEncrypted("AZBlobConainer", "")
        AZKey = reader.ReadEncrypted("AZKey", "")
        AZBlobEndpoint = reader.ReadEncrypted("AZBlobEndpoint", "")

        BingMapsKey = reader.ReadEncrypted("BingMapsKey", "")
        TranslateKey = reader.ReadEncrypted("TranslateKey", "")

        USAEPaySource = reader.ReadEncrypted("USAEPaySource", "")
        USAEPayPIN = reader.ReadEncrypted("USAEPayPIN", "")
    End Sub

End Class

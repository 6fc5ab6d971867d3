Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Threading
Imports Microsoft.WindowsAzure.Storage
Imports Microsoft.WindowsAzure.Storage.Auth
Imports Microsoft.WindowsAzure.Storage.Blob

' The update job against Azurite, the stand-in blob storage that run.sh starts on this machine.
Public Class SplashTests
    Inherits InWorkingFolder

    ''' <summary>
    ''' Account name and key that the local storage emulator accepts by default. The endpoint uses
    ''' path-style addressing, so the account name repeats as its first segment.
    ''' </summary>
    Private Const Account As String = "devstoreaccount1"
    Private Const AccountKey As String = "Eby8vdM02xNOcqFlqUwJPLlmEtlCDXJ1OUzFT50uSRZ6IFsuFq2UVErCz4I6tq/K1SZFPTOtr/KBHBeksoGMGw=="
    Private Const Endpoint As String = "http://127.0.0.1:10000/devstoreaccount1"

    ' frmSplash loads Keys.xml beside the running program, which under dotnet test is the test host.
    Private ReadOnly mKeysFile As String = Path.Combine(Application.StartupPath, "Keys.xml")
    Private ReadOnly mContainer As CloudBlobContainer
    Private ReadOnly mBlob As CloudBlockBlob

    Public Sub New()
        Dim storage As New CloudStorageAccount(New StorageCredentials(Account, AccountKey), New Uri(Endpoint), Nothing, Nothing, Nothing)
        ' Each test gets a fresh container named with a Guid in "N" form, which is 32 lowercase
        ' hex digits and fits container naming rules. So tests never see each other's blobs, and
        ' Dispose deletes the container.
        mContainer = storage.CreateCloudBlobClient().GetContainerReference("bp" & Guid.NewGuid().ToString("N"))
        mContainer.Create()
        mBlob = mContainer.GetBlockBlobReference("bp.zip")
        ' Writes Keys.xml beside the test host with this container and endpoint, which is where
        ' frmSplash reads its storage settings. Dispose removes the file again.
        Dim keys As New MyKeys With {.SettingsPath = mKeysFile, .EncryptionKey = "<ENCRYPTION_KEY>",
            .AZStorageName = Account, .AZKey = AccountKey, .AZBlobConainer = mContainer.Name, .AZBlobEndpoint = Endpoint}
        keys.Save()
    End Sub

    Public Overrides Sub Dispose()
        File.Delete(mKeysFile)
        mContainer.Delete()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Runs the splash modally on the forms thread. ShowDialog returns only after the splash closes
    ''' itself, so the returned form has finished its job and can still be inspected.
    ''' </summary>
    Private Shared Function ShowSplash() As frmSplash
        Dim splash As frmSplash = Nothing
        RunUi(Sub()
                  splash = New frmSplash
                  splash.ShowDialog()
              End Sub)
        Return splash
    End Function

    ' Uploads bp.zip with these files, each holding its own name.
    Private Sub UploadZip(ParamArray names As String())
        Using zip As New MemoryStream
            ' leaveOpen is True so disposing the archive writes the zip's central directory while
            ' the MemoryStream stays usable. The upload below comes after that dispose, otherwise
            ' the bytes would not form a complete zip.
            Using archive As New ZipArchive(zip, ZipArchiveMode.Create, True)
                For Each name In names
                    Using writer As New StreamWriter(archive.CreateEntry(name).Open())
                        writer.Write(name)
                    End Using
                Next
            End Using
            mBlob.UploadFromByteArray(zip.ToArray(), 0, CInt(zip.Length))
        End Using
    End Sub

    <Fact>
    Public Sub NewBlobIsUnpackedOnceAndLaunched()
        UploadZip("BrewPOS.exe")
        Directory.CreateDirectory("C:\BrewPOS\BPCache")
        ' A leftover file in the cache folder must be gone after the run.
        File.WriteAllText(Path.Combine("C:\BrewPOS\BPCache", "order.tmp"), "left over")

        ShowSplash()

        Assert.Equal("BrewPOS.exe", File.ReadAllText(Path.Combine("C:\BrewPOS\BP", "BrewPOS.exe")))
        Assert.Empty(Directory.GetFiles("C:\BrewPOS\BPCache"))
        ' FetchAttributes loads the blob's server LastModified, and lastupd.txt must hold that
        ' same moment as local time.
        mBlob.FetchAttributes()
        Assert.Equal(mBlob.Properties.LastModified.Value.LocalDateTime, CDate(File.ReadAllText("C:\BrewPOS\lastupd.txt")))

        ' Deleting the zip makes a second download visible: had the splash fetched the unchanged
        ' blob again, bp.zip would reappear.
        File.Delete("C:\BrewPOS\bp.zip")
        ShowSplash()
        Assert.False(File.Exists("C:\BrewPOS\bp.zip"), "the same blob was downloaded again")
    End Sub

    <Fact>
    Public Sub UpdateReplacesAnEarlierVersionWithSubfolders()
        Dim earlier As String = Path.Combine("C:\BrewPOS\BP", "tools", "helper.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(earlier))
        File.WriteAllText(earlier, "earlier version")
        ' The entry tools/helper.txt must land in the nested folder and overwrite the earlier file
        ' there.
        UploadZip("BrewPOS.exe", "tools/helper.txt")

        ShowSplash()

        Assert.Equal("tools/helper.txt", File.ReadAllText(earlier))
    End Sub

    <Fact>
    Public Sub BlobDateIsKeptWhereTheDayComesBeforeTheMonth()
        UploadZip("BrewPOS.exe")
        ' en-GB writes the day first, so a date stored and read back under different cultures
        ' could swap day and month. Setting DefaultThreadCurrentCulture also covers threads
        ' started during the run, and both settings are restored because the forms thread is
        ' shared by later tests.
        Dim dayFirst As New CultureInfo("en-GB")
        RunUi(Sub()
                  Dim previous As CultureInfo = Thread.CurrentThread.CurrentCulture
                  Thread.CurrentThread.CurrentCulture = dayFirst
                  CultureInfo.DefaultThreadCurrentCulture = dayFirst
                  Try
                      Call New frmSplash().ShowDialog()
                  Finally
                      CultureInfo.DefaultThreadCurrentCulture = Nothing
                      Thread.CurrentThread.CurrentCulture = previous
                  End Try
              End Sub)

        mBlob.FetchAttributes()
        ' Parsing with the same day-first culture must give back the blob's time exactly.
        Assert.Equal(mBlob.Properties.LastModified.Value.LocalDateTime, Date.Parse(File.ReadAllText("C:\BrewPOS\lastupd.txt"), dayFirst))
    End Sub

    <Fact>
    Public Sub FailedUpdateShowsItsMessageAndStillCloses()
        ' Plain text under the zip's name makes unpacking fail.
        mBlob.UploadText("not a zip file")

        Dim splash As frmSplash = ShowSplash()

        ' Non-empty message text shows the error was reported, the hidden form shows it still
        ' closed, and the absent lastupd.txt shows a failed run records no date.
        Assert.NotEqual("", splash.lblMsg.Text)
        Assert.False(splash.Visible)
        Assert.False(File.Exists("C:\BrewPOS\lastupd.txt"))
    End Sub
End Class

Public Class KeysTests
    Inherits InWorkingFolder

    ''' <summary>
    ''' These are read and written through CallByName, so each must match a MyKeys property exactly,
    ''' including AZBlobConainer as spelled.
    ''' </summary>
    Private Shared ReadOnly Names As String() = {"AZStorageName", "AZBlobConainer", "AZKey", "AZBlobEndpoint", "BingMapsKey", "TranslateKey", "USAEPaySource", "USAEPayPIN"}

    Private Function Keys(encryptionKey As String) As MyKeys
        Return New MyKeys With {.SettingsPath = Path.Combine(Folder, "Keys.xml"), .EncryptionKey = encryptionKey}
    End Function

    <Fact>
    Public Sub SavedKeysReadBackEncryptedAndOnlyWithTheirKey()
        Dim saved As MyKeys = Keys("site key")
        For Each name In Names
            ' Each value contains its property's name, so a mix-up between properties fails the
            ' comparison.
            CallByName(saved, name, CallType.Set, name & " value")
        Next
        saved.Save()

        Dim text As String = File.ReadAllText(saved.SettingsPath)
        Dim loaded As MyKeys = Keys("site key")
        loaded.Load()
        Dim otherKey As MyKeys = Keys("another key")
        otherKey.Load()
        For Each name In Names
            ' The raw file must not contain any plain value.
            Assert.DoesNotContain(name & " value", text)
            Assert.Equal(name & " value", CallByName(loaded, name, CallType.Get))
            ' Loading with another encryption key must yield empty strings instead of the saved
            ' values.
            Assert.Equal("", CallByName(otherKey, name, CallType.Get))
        Next
    End Sub
End Class

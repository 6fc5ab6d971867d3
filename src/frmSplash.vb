Imports System.ComponentModel
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.Storage
Imports Microsoft.WindowsAzure.Storage.Auth
Imports Microsoft.WindowsAzure.Storage.Blob
Imports System.IO
Imports System.IO.Compression
Imports System.Windows.Forms

Public Class frmSplash
    ''' <summary>
    ''' Loaded once when the form is shown and then read on the worker thread by StorageAccount,
    ''' BPFileDate and Download for the storage account name, key, container and optional endpoint.
    ''' </summary>
    Private Shared mKeys As MyKeys
    Private Sub frmSplash_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            mKeys = New MyKeys
            mKeys.SettingsPath = System.IO.Path.Combine(Application.StartupPath, "Keys.xml")
            mKeys.EncryptionKey = "<ENCRYPTION_KEY>"
            ' If loading fails, the error is swallowed and startup continues; the later blob calls
            ' then fail, BPFileDate returns the date it was given, and no download happens.
            mKeys.Load()
        Catch ex As Exception
        End Try
        LaunchIt()
    End Sub

    Private Sub LaunchIt()
        picSpin.Refresh()
        Try
            ' Running instances are killed so that Download can delete and replace their files in
            ' the install folder.
            For Each oProcess In Process.GetProcessesByName("BrewPOS")
                oProcess.Kill()
            Next
        Catch ex As Exception
        End Try
        If Not Directory.Exists("C:\BrewPOS") Then
            Directory.CreateDirectory("C:\BrewPOS")
        End If
        If Not Directory.Exists("C:\BrewPOS\BP") Then
            Directory.CreateDirectory("C:\BrewPOS\BP")
        End If

        ' The check, download and launch run off the UI thread; the worker reports back through
        ' ProgressChanged, which runs on the UI thread.
        If Not bwDownload.IsBusy Then
            bwDownload.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Launches only if the executable is present, by relative file name resolved against the
    ''' working directory; start failures are ignored.
    ''' </summary>
    Private Shared Sub Launch()
        If File.Exists("C:\BrewPOS\BP\BrewPOS.exe") Then
            Dim oStart As ProcessStartInfo = New ProcessStartInfo
            oStart.FileName = "BrewPOS.exe"
            oStart.WorkingDirectory = "C:\BrewPOS\BP"
            Try
                Process.Start(oStart)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Shared Function GetLastUpdated() As Date
        ' Falls back to Now when the stamp file is missing, empty or unparsable, so a successful
        ' blob date will almost certainly differ and force a download.
        Dim dRet As Date = Now
        If File.Exists("C:\BrewPOS\lastupd.txt") Then
            Dim sDate As String = ""
            Using oReader As StreamReader = New StreamReader("C:\BrewPOS\lastupd.txt")
                sDate = oReader.ReadToEnd()
            End Using
            If sDate.Length > 0 AndAlso IsDate(sDate) Then
                dRet = CDate(sDate)
            End If
        End If
        Return dRet
    End Function

    Private Shared Sub SaveLastUpdated(dDate As Date)
        If File.Exists("C:\BrewPOS\lastupd.txt") Then
            File.Delete("C:\BrewPOS\lastupd.txt")
        End If
        Using oWriter As StreamWriter = New StreamWriter("C:\BrewPOS\lastupd.txt")
            ' Written with the current culture's default format, the same culture that IsDate and
            ' CDate use when GetLastUpdated reads it back.
            oWriter.Write(dDate.ToString)
        End Using
    End Sub

    Private Sub bwDownload_DoWork(sender As Object, e As DoWorkEventArgs) Handles bwDownload.DoWork
        Try
            Dim dLast As Date = GetLastUpdated()
            Dim dNew As Date = BPFileDate(dLast)
            ' Any difference triggers an update, whether the blob is newer or older. The stamp is
            ' saved only after Download succeeds, so a failed update is retried on the next start.
            If dLast <> dNew Then
                bwDownload.ReportProgress(10)
                Download()
                SaveLastUpdated(dNew)
            End If
            Launch()
            ' Keeps the splash visible for five seconds after the launch before code 100 closes
            ' the form.
            Threading.Thread.Sleep(5000)
            bwDownload.ReportProgress(100)
        Catch ex As Exception
            ' Download rethrows its errors through Err.Raise, so a failed download or extraction
            ' arrives here as code 99 with the message.
            bwDownload.ReportProgress(99, ex.Message)
        End Try

    End Sub

    Private Sub bwDownload_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bwDownload.ProgressChanged
        ' 10 means an update has started, 99 means an error (UserState holds the message), and 100
        ' means done.
        Select Case e.ProgressPercentage
            Case 10
                lblUpdating.Text = "Updating"
                lblUpdating.Refresh()
                picSpin.Visible = True
            Case 99
                lblMsg.Text = e.UserState.ToString
                lblMsg.Visible = True
                lblMsg.Refresh()
                ' Blocks the UI thread so the error can be read, then still launches whatever copy
                ' is installed.
                Threading.Thread.Sleep(5000)
                Launch()
                Me.Close()
                Exit Sub
            Case 100
                lblUpdating.Text = "Loading..."
                lblUpdating.Refresh()
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Deletes only the files, not the subfolders, in three working folders. The first failure
    ''' stops the rest silently.
    ''' </summary>
    Private Shared Sub DeleteLocalCache()
        Try
            If Directory.Exists("C:\BrewPOS") Then
                Dim sDir As String = "C:\BrewPOS\BPCache"
                If Directory.Exists(sDir) Then
                    For Each sFile As String In Directory.GetFiles(sDir)
                        File.Delete(sFile)
                    Next
                End If
                sDir = "C:\BrewPOS\BPPending"
                If Directory.Exists(sDir) Then
                    For Each sFile As String In Directory.GetFiles(sDir)
                        File.Delete(sFile)
                    Next
                End If
                sDir = "C:\BrewPOS\BPTix"
                If Directory.Exists(sDir) Then
                    For Each sFile As String In Directory.GetFiles(sDir)
                        File.Delete(sFile)
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ' The public Azure endpoint, unless Keys.xml names another blob endpoint.
    Private Shared Function StorageAccount(creds As StorageCredentials) As CloudStorageAccount
        If String.IsNullOrEmpty(mKeys.AZBlobEndpoint) Then
            Return New CloudStorageAccount(creds, True)
        End If
        ' A custom blob endpoint is used, and the queue, table and file endpoints are left unset.
        Return New CloudStorageAccount(creds, New Uri(mKeys.AZBlobEndpoint), Nothing, Nothing, Nothing)
    End Function

    Private Shared Function BPFileDate(ByVal d As Date) As Date
        Try
            Dim creds As StorageCredentials = New StorageCredentials(mKeys.AZStorageName, mKeys.AZKey)
            Dim account As CloudStorageAccount = StorageAccount(creds)
            Dim blobClient As CloudBlobClient = account.CreateCloudBlobClient()
            Dim bpblob As CloudBlockBlob = blobClient.GetContainerReference(mKeys.AZBlobConainer).GetBlockBlobReference("bp.zip")
            bpblob.FetchAttributes()
            ' Truncates to whole seconds in local time so that it matches the string round-tripped
            ' through lastupd.txt; for example, a LastModified of 14:03:27.512 becomes 14:03:27.
            d = CDate(Format(bpblob.Properties.LastModified.Value.ToLocalTime.DateTime, "yyyy-MM-dd HH:mm:ss"))
        Catch ex As Exception
        End Try
        Return d
    End Function

    Private Shared Function Download() As Boolean
        Try
            Dim creds As StorageCredentials = New StorageCredentials(mKeys.AZStorageName, mKeys.AZKey)
            Dim account As CloudStorageAccount = StorageAccount(creds)
            Dim blobClient As CloudBlobClient = account.CreateCloudBlobClient()
            Dim bpblob As CloudBlockBlob = blobClient.GetContainerReference(mKeys.AZBlobConainer).GetBlockBlobReference("bp.zip")

            ' FileMode.Create overwrites the zip left by an earlier run.
            Using fs As Stream = New FileStream("C:\BrewPOS\bp.zip", FileMode.Create)
                bpblob.DownloadToStream(fs)
            End Using

            If Directory.Exists("C:\BrewPOS\BP") Then
                ' The settings file is staged in the parent folder so that it survives the wipe
                ' and extraction below.
                If File.Exists("C:\BrewPOS\BP\BPSettings.bin") Then
                    If File.Exists("C:\BrewPOS\BPSettings.bin") Then
                        File.Delete("C:\BrewPOS\BPSettings.bin")
                    End If
                    File.Copy("C:\BrewPOS\BP\BPSettings.bin", "C:\BrewPOS\BPSettings.bin")
                End If
                ' The folder is emptied first because ZipFile.ExtractToDirectory throws if a file
                ' it extracts already exists.
                For Each sFile As String In Directory.GetFiles("C:\BrewPOS\BP")
                    File.Delete(sFile)
                Next
                For Each sDir As String In Directory.GetDirectories("C:\BrewPOS\BP")
                    Directory.Delete(sDir, True)
                Next
            End If

            ZipFile.ExtractToDirectory("C:\BrewPOS\bp.zip", "C:\BrewPOS\BP")
            If File.Exists("C:\BrewPOS\BPSettings.bin") Then
                File.Move("C:\BrewPOS\BPSettings.bin", "C:\BrewPOS\BP\BPSettings.bin")
            End If
            ' The local working folders are cleared only after a successful extraction.
            DeleteLocalCache()
            Return True
        Catch ex As Exception
            Err.Raise(ex.HResult, ex.Source, ex.Message)
        End Try
    End Function

    Private Sub frmSplash_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Errors while cancelling the worker are ignored so that the form can still close.
        On Error Resume Next
        If bwDownload.IsBusy Then
            bwDownload.CancelAsync()
        End If
    End Sub

End Class

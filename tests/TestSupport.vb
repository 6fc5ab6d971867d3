Imports System.IO
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Each test runs in a working folder of its own, where the program's "C:\BrewPOS\..." paths land
' under Mono (backslash is no path separator there).
Public MustInherit Class InWorkingFolder
    Implements IDisposable

    Private ReadOnly mPrevious As String = Environment.CurrentDirectory
    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "bpshell-test-" & Guid.NewGuid().ToString("N"))

    Protected Sub New()
        Directory.CreateDirectory(Folder)
        Environment.CurrentDirectory = Folder
    End Sub

    ' Runs forms the way the program does: on one thread of their own, kept for every test, with
    ' the Windows Forms synchronization context rather than xunit's.
    Private Shared ReadOnly UiWork As New Concurrent.BlockingCollection(Of Action)

    Shared Sub New()
        Dim ui As New Thread(Sub()
                                 For Each work In UiWork.GetConsumingEnumerable()
                                     work()
                                 Next
                             End Sub)
        ui.IsBackground = True
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
    End Sub

    Protected Shared Sub RunUi(action As Action)
        Dim failure As Exception = Nothing
        Using done As New ManualResetEventSlim
            UiWork.Add(Sub()
                           Try
                               action()
                           Catch ex As Exception
                               failure = ex
                           End Try
                           done.Set()
                       End Sub)
            Assert.True(done.Wait(TimeSpan.FromMinutes(2)), "the forms did not finish")
        End Using
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = mPrevious
        Directory.Delete(Folder, True)
    End Sub
End Class

' Stand-in for the framework's System.Speech.Synthesis, which Mono lacks. SpeakAsync hands the text
' to espeak-ng (Debian's package); SpeakCompleted is raised on the caller's synchronization context
' when espeak-ng ends, with Cancelled set when SpeakAsyncCancelAll ended it.
Namespace Synthesis

    Public Class SpeakCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal cancelled As Boolean)
            MyBase.New(Nothing, cancelled, Nothing)
        End Sub
    End Class

    Public Class SpeechSynthesizer

        Private ReadOnly running As New List(Of Process)
        Private ReadOnly cancelledRuns As New HashSet(Of Process)

        Public Event SpeakCompleted As EventHandler(Of SpeakCompletedEventArgs)

        ''' <summary>
        ''' Unlike the framework's SpeakAsync, which returns a Prompt and queues requests in turn,
        ''' this returns nothing, echoes the text to standard error and starts one espeak-ng process
        ''' per call, so calls can overlap.
        ''' </summary>
        Public Sub SpeakAsync(ByVal textToSpeak As String)
            Dim context As SynchronizationContext = If(SynchronizationContext.Current, New SynchronizationContext())
            Dim startInfo As New ProcessStartInfo("espeak-ng") With {.UseShellExecute = False, .RedirectStandardInput = True}
            Console.Error.WriteLine("espeak-ng: " & textToSpeak)
            Dim speaker As Process = Process.Start(startInfo)
            SyncLock running
                running.Add(speaker)
            End SyncLock
            speaker.StandardInput.Write(textToSpeak)
            speaker.StandardInput.Close()
            ThreadPool.QueueUserWorkItem(
                Sub()
                    speaker.WaitForExit()
                    Dim cancelled As Boolean
                    SyncLock running
                        running.Remove(speaker)
                        cancelled = cancelledRuns.Remove(speaker)
                    End SyncLock
                    context.Post(Sub() RaiseEvent SpeakCompleted(Me, New SpeakCompletedEventArgs(cancelled)), Nothing)
                End Sub)
        End Sub

        Public Sub SpeakAsyncCancelAll()
            SyncLock running
                For Each speaker As Process In running
                    cancelledRuns.Add(speaker)
                    Try
                        speaker.Kill()
                    Catch ex As InvalidOperationException
                        ' It has ended already.
                    End Try
                Next
            End SyncLock
        End Sub
    End Class
End Namespace

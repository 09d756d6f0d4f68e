' Runs a console program with no window and with all three standard streams redirected, relaying
' its output to the host as events. Initialise fills in the process start info and an optional
' environment. Start launches the process and gives standard output and standard error one
' background reader thread each. It then pumps the Windows Forms message loop until reading is
' over, raises Exited and closes the process. Each reader raises one event per non-empty line;
' StandardInputWriteLine feeds input and Kill ends the process.
Imports System.Collections.Specialized

Namespace Services
    Public Class ConsoleFileSystem

        ''' <summary>
        ''' Created with the instance, so Initialise can fill in its start info before Start runs
        ''' it.
        ''' </summary>
        Protected WithEvents processThread As New Process
        Protected WithEvents OutputDataThread As Threading.Thread
        Protected WithEvents ErrorDataThread As Threading.Thread

        ''' <summary>
        ''' Start keeps waiting while this is True. It is cleared when the output reader finishes,
        ''' or when the error reader fails.
        ''' </summary>
        Private _isProcessing As Boolean = False


        Public Event OutputDataReceived(ByVal output As String)
        Public Event ErrorDataReceived(ByVal output As String)
        Public Event ExceptionError(ByVal output As String)
        Public Event Exited()



#Region " Manipulations (Public) "

        Public Overloads Sub Initialise(ByVal fileName As String, ByVal commandLineArgs As String)

            ' Passing Nothing leaves the inherited environment as it is.
            Me.Initialise(fileName, commandLineArgs, Nothing)

        End Sub

        Public Overloads Sub Initialise(ByVal fileName As String, ByVal commandLineArgs As String, ByVal environmentKeys As System.Collections.Specialized.StringDictionary)

            With Me.processThread.StartInfo
                .FileName = fileName
                ' Shell execution has to be off for stream redirection and for
                ' EnvironmentVariables to take effect.
                .UseShellExecute = False
                .CreateNoWindow = True

                ' Changes go into StartInfo, so they reach only this child process.
                If Not environmentKeys Is Nothing Then Me.SetEnvironmentVariables(environmentKeys)

                If Not commandLineArgs Is Nothing Then
                    .Arguments = commandLineArgs
                End If
                .RedirectStandardOutput = True
                .RedirectStandardError = True
                ' Input is redirected so that StandardInputWriteLine has a stream to write to;
                ' without it, reading StandardInput throws.
                .RedirectStandardInput = True
            End With
            Me.processThread.EnableRaisingEvents = True

        End Sub

        Private Sub SetEnvironmentVariables(ByVal environmentKeys As StringDictionary)

            With Me.processThread.StartInfo.EnvironmentVariables
                For Each entry As DictionaryEntry In environmentKeys
                    ' StringDictionary.Add throws on a duplicate key, so any existing entry is
                    ' removed first. For example, a PATH in environmentKeys replaces the inherited
                    ' PATH instead of failing.
                    If .ContainsKey(CType(entry.Key, String)) Then .Remove(CType(entry.Key, String))
                    .Add(CType(entry.Key, String), CType(entry.Value, String))
                Next
            End With

        End Sub


        Public Sub Start()

            ' Throws if no file name has been set, before the flag or any thread is touched.
            Me.processThread.Start()
            Me._isProcessing = True

            Me.OutputDataThread = New Threading.Thread(AddressOf ReceivedOutputData)
            ' A background thread does not keep the application alive if it closes while this
            ' reader is still blocked on ReadLine.
            Me.OutputDataThread.IsBackground = True
            Me.OutputDataThread.Start()

            Me.ErrorDataThread = New Threading.Thread(AddressOf ReceivedErrorData)
            Me.ErrorDataThread.IsBackground = True
            Me.ErrorDataThread.Start()

            ' Ends only once the output reader has cleared the flag and the error thread has
            ' finished. DoEvents keeps the caller's window handling messages meanwhile, which can
            ' re-enter UI code.
            Do While Me._isProcessing OrElse Me.ErrorDataThread.IsAlive
                Application.DoEvents()
            Loop

            ' Raised from Start on the calling thread, not from the process's own Exited event.
            RaiseEvent Exited()

            If Not Me.processThread Is Nothing Then
                Me.processThread.Close()
            End If

        End Sub

        Public Sub StandardInputWriteLine(ByVal input As String)

            ' Needs a process that Start has launched; each call writes one newline-terminated
            ' line.
            Me.processThread.StandardInput.WriteLine(input)
        End Sub

        Public Sub Kill()

            ' Once the process has gone, both readers see end of stream and HasExited, which lets
            ' Start's wait finish.
            Me.processThread.Kill()

        End Sub

        ''' <summary>
        ''' A reader still ending after the process has exited gets a second to end by itself:
        ''' aborting a thread as it exits brings the Mono runtime down.
        ''' </summary>
        Public Sub Dispose()

            If Not Me.OutputDataThread Is Nothing AndAlso Not Me.OutputDataThread.Join(1000) Then
                Me.OutputDataThread.Abort()
            End If

            If Not Me.ErrorDataThread Is Nothing AndAlso Not Me.ErrorDataThread.Join(1000) Then
                Me.ErrorDataThread.Abort()
            End If

            If Not Me.processThread Is Nothing Then
                Me.processThread.Dispose()
            End If

        End Sub

#End Region


#Region " WaitForExit And Event Handlers "

        Private Sub ReceivedOutputData()

            Try
                Try

                    Dim outputData As String
                    ' ReadLine blocks until a line arrives and returns Nothing at end of stream.
                    ' The inner loop therefore drains output until the stream closes, and only
                    ' then is HasExited checked again.
                    Do Until Me.processThread.HasExited
                        Do
                            outputData = Me.processThread.StandardOutput.ReadLine()
                            ' Blank lines are dropped, so OutputDataReceived never carries an
                            ' empty string.
                            If Not String.IsNullOrEmpty(outputData) Then
                                RaiseEvent OutputDataReceived(outputData)
                            End If
                        Loop Until outputData Is Nothing
                        Threading.Thread.Sleep(5)
                    Loop

                Catch ex As Exception

                End Try

            Catch abortEx As Threading.ThreadAbortException
                Try
                    ' An abort, such as Dispose issues after its one-second wait, also kills the
                    ' process. A failing Kill, for example on a process that has already exited,
                    ' is ignored.
                    Me.processThread.Kill()
                Catch
                End Try

            End Try

            ' Reached after a normal exit or a swallowed exception. This, once the error reader has
            ' also finished, ends the wait in Start.
            Me._isProcessing = False

        End Sub

        Private Sub ReceivedErrorData()

            Try
                Try

                    Dim outputData As String
                    Do Until Me.processThread.HasExited
                        Do
                            outputData = Me.processThread.StandardError.ReadLine()
                            If Not String.IsNullOrEmpty(outputData) Then
                                RaiseEvent ErrorDataReceived(outputData)
                            End If
                        Loop Until outputData Is Nothing
                        Threading.Thread.Sleep(5)
                        If Me.processThread Is Nothing Then Exit Do
                    Loop

                Catch ex As Exception
                    ' Unlike the output reader, this reader reports a failure through
                    ' ExceptionError and clears the processing flag. Start's wait then ends, since
                    ' this thread finishes straight after.
                    RaiseEvent ExceptionError(ex.Message & Framework.Functions.CarriageReturn(1) & ex.StackTrace.ToString)
                    Me._isProcessing = False

                End Try

            Catch abortEx As Threading.ThreadAbortException
                'Do nothing

            End Try

        End Sub

        Private Sub processThread_Exited(ByVal sender As Object, ByVal e As System.EventArgs) Handles processThread.Exited


        End Sub

#End Region

    End Class
End Namespace

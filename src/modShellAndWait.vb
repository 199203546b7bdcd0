Imports System.IO

''' <summary>
''' Runs a command line program, waits for it to end and keeps what it printed.
''' </summary>
Module modShellAndWait

    Public Structure udtShellAndWait
        Dim bNoTerminate As Boolean
        Dim bLogFile As Boolean
        Dim sLogFile As String
        Dim sDesc As String
        Dim sCommand As String
        Dim sArguments As String
    End Structure

    ''' <summary>
    ''' Starts sCommand with sArguments and waits for it. With bLogFile its output is written to
    ''' sLogFile. True when the program ran and ended with exit code 0.
    ''' </summary>
    Public Function ShellAndWait(ByVal ptShellAndWait As udtShellAndWait) As Boolean
        Try
            Dim strArguments As String = ptShellAndWait.sArguments
            ' Mono splits the arguments as a POSIX shell does, where a single backslash is dropped.
            If Path.DirectorySeparatorChar = "/"c Then strArguments = strArguments.Replace("\", "\\")
            Dim objInfo As New ProcessStartInfo(ptShellAndWait.sCommand, strArguments)
            objInfo.UseShellExecute = False
            objInfo.CreateNoWindow = True
            objInfo.RedirectStandardOutput = ptShellAndWait.bLogFile
            objInfo.RedirectStandardError = ptShellAndWait.bLogFile
            Using objProcess As Process = Process.Start(objInfo)
                Dim strOutput As String = ""
                If ptShellAndWait.bLogFile Then
                    Dim objErr = objProcess.StandardError.ReadToEndAsync()
                    strOutput = objProcess.StandardOutput.ReadToEnd() & objErr.Result
                End If
                objProcess.WaitForExit()
                If ptShellAndWait.bLogFile Then
                    File.WriteAllText(ptShellAndWait.sLogFile, ptShellAndWait.sDesc & ControlChars.NewLine & strOutput)
                End If
                Return objProcess.ExitCode = 0
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module

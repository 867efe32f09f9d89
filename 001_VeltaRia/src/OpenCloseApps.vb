''' <summary>
''' Keys are full executable paths, and the Integer value is only ever set to 0.
''' CloseAllOpenedProcesses closes only processes whose path is a key here.
''' </summary>
Module OpenCloseApps

    ' Starts apps and wait
    ' Stop apps



    Dim OpenedProcessesList As New Dictionary(Of String, Integer)


    '  ========================================================================== Scan app with Pribevel_* in any folder and subfolder and start if not running
    Friend Sub OpenAllThereminicApps()
        ' The scan adds every found executable to the list first, so each app started below is
        ' also closed later by CloseAllOpenedProcesses.
        FindThereminicApps()
        For Each filename As String In OpenedProcessesList.Keys
            If AppIsRunning(filename) = True Then Continue For
            Dim mProcess As New Process
            ' The working directory is this program's folder, even for apps found in a subfolder.
            mProcess.StartInfo.WorkingDirectory = Application.StartupPath
            mProcess.StartInfo.FileName = filename
            mProcess.StartInfo.UseShellExecute = False
            mProcess.Start()
        Next
    End Sub


    ''' <summary>
    ''' After clearing, CloseAllOpenedProcesses closes nothing until entries are added again.
    ''' </summary>
    Friend Sub ClearTheOpenedProcessesList()
        OpenedProcessesList.Clear()
    End Sub
    '  ========================================================================== Make a list of Thereminic apps that can be stopped
    '                                                                             Avoid to stop Batterymeter
    Private Sub FindThereminicApps()
        Dim FilesList As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Dim FileName As String
        Dim FileTypes() As String = {"Pribevel_*.exe"}

        FileName = Application.StartupPath & "\"
        FilesList = My.Computer.FileSystem.GetFiles(FileName, FileIO.SearchOption.SearchAllSubDirectories, FileTypes)
        For i As Integer = 0 To FilesList.Count - 1
            FileName = FilesList(i)
            ' This test is case-sensitive. Any path containing vshost is neither started nor
            ' closed.
            If FileName.Contains("vshost") Then Continue For
            ' The comparison ignores case, so this program never starts a second copy of itself or
            ' lists itself for closing.
            If FileName.ToLower = Application.ExecutablePath.ToLower Then Continue For
            ' Paths already in the list from earlier calls are kept and never added twice.
            If OpenedProcessesList.ContainsKey(FileName) = False Then OpenedProcessesList.Add(FileName, 0)
        Next
    End Sub



    '  ========================================================================== Check app for already running
    Friend Function NormalizeFilename(filename As String) As String
        ' Relative names resolve against the startup folder, not the current directory. For
        ' example, "sub\App.exe" becomes StartupPath\sub\App.exe.
        If System.IO.Path.IsPathRooted(filename) = False Then filename = Application.StartupPath & "\" & filename
        filename = System.IO.Path.GetFullPath(filename)
        filename = filename.Replace("/", "\")
        Return filename
    End Function
    ''' <summary>
    ''' The name is compared first and then the full path, so an exe with the same name in another
    ''' folder does not count as running.
    ''' </summary>
    Friend Function AppIsRunning(FileName As String) As Boolean
        '--- Normalize the filename ---
        If FileName = "" Then Return False
        FileName = NormalizeFilename(FileName)
        '--- Check existence ---
        If (System.IO.File.Exists(FileName) = False) Then Return False
        '--- Extract only the name of the app ---
        Dim Name As String = System.IO.Path.GetFileNameWithoutExtension(FileName)
        '--- Scan all Processes ---
        Dim p() As Process = System.Diagnostics.Process.GetProcesses()
        For i As Integer = 0 To p.Length - 1
            '--- Check name ---
            Try
                ' Reading ProcessName or MainModule can throw for exited or inaccessible
                ' processes. The empty Catch treats those processes as not matching.
                If p(i).ProcessName.ToLower <> Name.ToLower Then Continue For
                '--- Check filename ---
                If p(i).MainModule.FileName.ToLower = FileName.ToLower Then
                    '--- running ---
                    Return True
                End If
            Catch
            End Try
        Next
        '--- Not running ---
        Return False
    End Function


    '  ========================================================================== Stop apps
    Friend Sub CloseAllOpenedProcesses()
        '--- Get processes running ---
        Dim p() As Process = System.Diagnostics.Process.GetProcesses()
        Dim Name As String
        For i As Integer = 0 To p.Length - 1
            '--- I am myself, exiting now... ---
            If p(i).Id = Process.GetCurrentProcess.Id Then Continue For
            ' For each process scan the processes in the list of started and set to be closed
            ' Reading ProcessName or MainModule can throw for exited or inaccessible processes. The
            ' empty Catch skips those processes, so the other apps are still closed.
            Try
                For Each process In OpenedProcessesList
                    '--- Extract the name of the app ---
                    Name = System.IO.Path.GetFileNameWithoutExtension(process.Key)
                    '--- compare only the filename ---
                    If p(i).ProcessName.ToLower <> Name.ToLower Then Continue For
                    '--- compare FULL filename ---
                    If p(i).MainModule.FileName.ToLower = process.Key.ToLower Then
                        ' CloseMainWindow only asks the app to close. Close releases this handle and
                        ' does not end the process, so the second pass below checks again.
                        p(i).CloseMainWindow() : p(i).Close()
                        Exit For
                    End If
                Next
            Catch
            End Try
        Next


        '--- Wait for close and in case do a KILL ---
        p = System.Diagnostics.Process.GetProcesses()
        ' Take a fresh snapshot, so processes that closed during the first pass are already gone.
        For i As Integer = 0 To p.Length - 1
            '--- I am myself, exiting now... ---
            If p(i).Id = Process.GetCurrentProcess.Id Then Continue For
            Try
                For Each process In OpenedProcessesList
                    '--- Extract the name of the app ---
                    Name = System.IO.Path.GetFileNameWithoutExtension(process.Key)
                    '--- Compare only the filename ---
                    If p(i).ProcessName.ToLower <> Name.ToLower Then Continue For
                    '--- Compare FULL filename ---
                    If Not p(i).HasExited Then
                        If p(i).MainModule.FileName.ToLower = process.Key.ToLower Then
                            '--- Wait for normal closing ---
                            If Not p(i).WaitForExit(1000) Then
                                '--- Do a Kill ---
                                Try
                                    ' This is reached only if the app ignored the close request for
                                    ' 1000 ms. Each such app adds up to one second, so three hung apps
                                    ' delay exit about 3 s.
                                    p(i).Kill()
                                Catch ex As Exception
                                End Try
                            End If
                            Exit For
                        End If
                    End If
                Next
            Catch
            End Try
        Next

    End Sub


    '  ========================================================================== Start apps and wait
    Friend Sub StartProcess_IfNotRunning_AndWait(filename As String, Wait As Boolean)
        If filename = "" Then Exit Sub
        Dim p As Process
        '--- Normalize the filename ---
        filename = NormalizeFilename(filename)
        '--- Check existence ---
        If (System.IO.File.Exists(filename) = False) Then Exit Sub
        '--- Add to list ---
        If OpenedProcessesList.ContainsKey(filename) = False Then OpenedProcessesList.Add(filename, 0)


        ' The path was added to the list above even if the app is already running, so
        ' CloseAllOpenedProcesses will close it anyway.
        If AppIsRunning(filename) = True Then Exit Sub

        Dim Info As New ProcessStartInfo
        ' Here the app starts in its own folder.
        Info.WorkingDirectory = System.IO.Path.GetDirectoryName(filename)
        Info.FileName = filename
        '--- Start ---
        Try
            ' Any start failure is swallowed, and the caller cannot tell that nothing started.
            p = Process.Start(Info)
            If Wait Then
                '--- Wait for complete starting ---
                For i As Integer = 1 To 200
                    ' The loop polls every 50 ms for at most 200 rounds, which is about 10 s,
                    ' until the main window shows a title of two or more characters.
                    Threading.Thread.Sleep(50)
                    ' Refresh drops cached process data; without it MainWindowTitle would keep its
                    ' first value.
                    p.Refresh()
                    Try
                        If p.MainWindowTitle.Length > 1 Then Exit Sub
                    Catch
                    End Try
                Next
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' This does not check whether the app is running and does not add it to the list, so copies
    ''' started here are not closed by CloseAllOpenedProcesses.
    ''' </summary>
    Friend Sub StartProcess_AlsoIfRunning_AndWait(filename As String, Wait As Boolean)
        If filename = "" Then Exit Sub
        Dim p As Process
        '--- Normalize the filename ---
        filename = NormalizeFilename(filename)
        '--- Check existence ---
        If (System.IO.File.Exists(filename) = False) Then Exit Sub

        Dim Info As New ProcessStartInfo
        Info.WorkingDirectory = System.IO.Path.GetDirectoryName(filename)
        Info.FileName = filename
        '--- Start ---
        Try
            p = Process.Start(Info)
            If Wait Then
                '--- Wait for complete starting ---
                For i As Integer = 1 To 200
                    Threading.Thread.Sleep(50)
                    p.Refresh()
                    Try
                        If p.MainWindowTitle.Length > 1 Then Exit Sub
                    Catch
                    End Try
                Next
            End If
        Catch
        End Try
    End Sub

    Friend Sub ProcessStartAndWait(fname As String)
        If Not My.Computer.FileSystem.FileExists(fname) Then Exit Sub
        ' Process.Start(String) opens through the shell. The loop blocks the calling thread,
        ' polling every 100 ms with no time limit.
        Dim p As Process = Process.Start(fname)
        ' A handler that reuses a running instance starts no process, and there is nothing to wait for.
        If p Is Nothing Then Exit Sub
        Do
            Threading.Thread.Sleep(100)
        Loop Until p.HasExited = True
    End Sub
    Friend Sub NotepadProcess_StartAndWait(fname As String)
        If Not My.Computer.FileSystem.FileExists(fname) Then Exit Sub
        ' This blocks until the Notepad window showing fname is closed.
        Dim p As Process = Process.Start("notepad.exe", fname)
        Do
            Threading.Thread.Sleep(100)
        Loop Until p.HasExited = True
    End Sub


End Module

''' <summary>
''' Matches processes by the program they run rather than by the host process name: under Mono, 程式名稱
''' takes the .exe from /proc cmdline, and PrevInstance and ShowProcess compare that name
''' case-insensitively. CloseProcess kills a process by Id and waits for it to exit.
''' </summary>
Module 公用模組
    '同名的程式已經在執行中
    Public Function PrevInstance() As Boolean
        Dim Current As Process = Process.GetCurrentProcess
        ' The current process is skipped by Id, so only another copy counts.
        Return Array.Exists(Process.GetProcesses, Function(p) p.Id <> Current.Id AndAlso String.Compare(程式名稱(p), Current.ProcessName, True) = 0)
    End Function

    '程式名稱 (Mono 之下別的程式都叫 mono-sgen，真正的程式是命令列上的 .exe)；列舉之後已經結束的程式傳回空字串
    Private Function 程式名稱(ByVal p As Process) As String
        Try
            If p.ProcessName.StartsWith("mono") Then
                ' The cmdline arguments are NUL-separated; for example, mono /app/part.exe gives
                ' part.
                For Each Arg As String In IO.File.ReadAllText("/proc/" & p.Id & "/cmdline").Split(ChrW(0))
                    If Arg.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then Return IO.Path.GetFileNameWithoutExtension(Arg.Replace("\"c, IO.Path.DirectorySeparatorChar))
                Next
            End If
            Return p.ProcessName
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function MsgBoxA(ByVal Message As String, ByVal Title As String) As MsgBoxResult
        Return MsgBox(Message, MsgBoxStyle.OkOnly, Title)
    End Function

    '路徑結尾保留一個 \
    Public Function CheckPath(ByVal Path As String) As String
        ' C:\app and C:\app\\ both become C:\app\.
        Return Path.TrimEnd("\"c) & "\"
    End Function

    '傳回執行中程式的 Id，沒有則傳回 0
    Public Function ShowProcess(ByVal Name As String) As Integer
        For Each p As Process In Process.GetProcesses
            ' The first match in enumeration order wins.
            If String.Compare(程式名稱(p), Name, True) = 0 Then Return p.Id
        Next
        Return 0
    End Function

    Public Sub CloseProcess(ByVal Id As Integer)
        Using p As Process = Process.GetProcessById(Id)
            p.Kill()
            p.WaitForExit()
        End Using
    End Sub
End Module

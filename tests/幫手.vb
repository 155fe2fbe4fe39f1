'對話方塊與 xdotool 的點擊不能同時進行
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module 幫手
    ''' <summary>
    ''' The build output folder, with exactly one trailing slash; part.exe, its config and the pwn11
    ''' and pwn12 stub builds are read from it.
    ''' </summary>
    ReadOnly 輸出目錄 As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c) & "/"

    Function 新目錄() As String
        ' Each call makes a new, uniquely named temp folder ending in /, so callers can append
        ' file names directly.
        Dim Folder As String = Path.Combine(Path.GetTempPath, "更新測試" & Guid.NewGuid.ToString("N")) & "/"
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    Function 版本(FileName As String) As String
        Return FileVersionInfo.GetVersionInfo(FileName).FileVersion
    End Function

    '網站: 保固名單 list.tmp、版本檔 LabPrintinfo.txt (最後一行才算數) 與更新套件 (預設是 GZip 壓縮的 PrintWorkNet 9.4.0.12)
    Function 網站(List As String, Optional Package As String = Nothing) As String
        Dim Site As String = 新目錄()
        File.WriteAllText(Site & "list.tmp", List)
        If Package Is Nothing Then
            Using Source = File.OpenRead(輸出目錄 & "pwn12/PrintWorkNet.exe"), Zip As New IO.Compression.GZipStream(File.Create(Site & "PrintWorkNet.gz"), IO.Compression.CompressionMode.Compress)
                Source.CopyTo(Zip)
            End Using
        Else
            ' Package text is written as is, giving a package that is not GZip.
            File.WriteAllText(Site & "PrintWorkNet.gz", Package)
        End If
        ' If the first line were read, its 9.4.099 would beat 9.4.012, so the tests' expected
        ' 09.4.012 shows that only the last line was used.
        File.WriteAllText(Site & "LabPrintinfo.txt", "PrintWorkNet,9.4.099,file:///old.gz" & vbCrLf & "PrintWorkNet,9.4.012,file://" & Site & "PrintWorkNet.gz" & vbCrLf)
        Return Site
    End Function

    '測試主機的設定只改一次，指向測試自己的名單，每個測試再換掉名單的內容
    ReadOnly 名單 As String = 設定名單(新目錄() & "list.tmp")

    Function 設定名單(List As String) As String
        Dim Config = Configuration.ConfigurationManager.OpenExeConfiguration(Configuration.ConfigurationUserLevel.None)
        Config.AppSettings.Settings.Remove("LabBlackNameUrl")
        Config.AppSettings.Settings.Add("LabBlackNameUrl", "file://" & List)
        Config.Save()
        ' RefreshSection drops the cached section so the form's later reads see the saved URL.
        Configuration.ConfigurationManager.RefreshSection("appSettings")
        Return List
    End Function

    '測試主機裡的表單: Load 不能執行，所以照 Load 的方式設定它的欄位
    Function 新表單(Site As String, Optional ExeFile As String = Nothing) As Frm_更新服務員
        ' The shared list is replaced for each test; a site without list.tmp leaves it missing,
        ' which sets up the unreadable-list case.
        File.Delete(名單)
        If File.Exists(Site & "list.tmp") Then File.Copy(Site & "list.tmp", 名單)
        Dim Form As New Frm_更新服務員
        Dim Temp As String = 新目錄()
        設定(Form, "PublicPath", 新目錄())
        設定(Form, "DownloadUrl", "file://" & Site & "LabPrintinfo.txt")
        設定(Form, "CompanyNameA", "旭麗測試公司")
        設定(Form, "TempPath", Temp)
        設定(Form, "destinationFileName", Temp & "LabPrintinfo.txt")
        設定(Form, "ExeFilePathName", If(ExeFile, 輸出目錄 & "pwn11/PrintWorkNet.exe"))
        Return Form
    End Function

    Sub 設定(Form As Frm_更新服務員, Name As String, Value As String)
        ' Name must match one of the form's private fields exactly; otherwise GetField returns
        ' Nothing and this call fails.
        GetType(Frm_更新服務員).GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Form, Value)
    End Sub

    Function 欄位(Form As Frm_更新服務員, Name As String) As String
        Return GetType(Frm_更新服務員).GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Form)
    End Function

    Function 清單(Form As Frm_更新服務員) As String()
        Return Form.ListBox1.Items.Cast(Of String).ToArray
    End Function

    '更新服務員的目錄: part.exe 與它自己的 part.exe.config，旁邊是已安裝的 PrintWorkNet 9.4.0.11
    Function 更新服務員目錄(ListUrl As String) As String
        Dim Folder As String = 新目錄()
        For Each FileName In Directory.GetFiles(輸出目錄, "System.*.dll").Concat({輸出目錄 & "part.exe", 輸出目錄 & "pwn11/PrintWorkNet.exe"})
            File.Copy(FileName, Folder & Path.GetFileName(FileName))
        Next
        ' The vendor URL is swapped by exact text; if the config lacks that text, the copy keeps
        ' its original URL.
        File.WriteAllText(Folder & "part.exe.config", File.ReadAllText(輸出目錄 & "part.exe.config").Replace("http://www.vendor.example/download/Upinfo/LabBlackName.tmp", ListUrl))
        Return Folder
    End Function

    '以主程式的參數啟動 Folder 裡的更新服務員，版本檔在 Site
    Function 啟動更新服務員(Folder As String, Site As String, PublicFolder As String, Optional Temp As String = Nothing) As Process
        Return 啟動(Folder & "part.exe", PublicFolder & ",file://" & Site & "LabPrintinfo.txt,旭麗測試公司,PrintWork", Temp)
    End Function

    Function 啟動(Program As String, Optional Argument As String = "", Optional Temp As String = Nothing) As Process
        ' The program and the arguments are each quoted, so the comma-joined fields reach part.exe
        ' as one argument even if a path has spaces.
        Dim Info As New ProcessStartInfo("mono", """" & Program & """ """ & Argument & """") With {.UseShellExecute = False}
        ' MONO_IOMAP=all makes Mono's file calls tolerate backslashes and wrong letter case in
        ' paths.
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        ' A given Temp becomes TMPDIR, so the program's temporary files land where the test can
        ' list them.
        If Temp IsNot Nothing Then Info.EnvironmentVariables("TMPDIR") = Temp
        Return Process.Start(Info)
    End Function

    Function xdotool(Arguments As String) As String
        Dim Info As New ProcessStartInfo("xdotool", Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        Using p As Process = Process.Start(Info)
            Dim Output As String = p.StandardOutput.ReadToEnd
            p.WaitForExit()
            Return Output.TrimEnd(ChrW(10))
        End Using
    End Function

    'Mono 的每個控制項都是一個以文字命名的 X 視窗
    Function 視窗(Name As String, Optional Seconds As Integer = 30) As String
        Dim Limit As Date = Now.AddSeconds(Seconds)
        Do
            ' Every visible named window is listed and its name compared exactly, retrying every
            ' 300 ms; the result is Nothing once Seconds have passed.
            For Each Id In xdotool("search --onlyvisible --name .").Split({ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
                If xdotool("getwindowname " & Id) = Name Then Return Id
            Next
            Threading.Thread.Sleep(300)
        Loop While Now < Limit
        Return Nothing
    End Function

    Sub 按(Name As String)
        Dim Id As String = 視窗(Name)
        Assert.True(Id IsNot Nothing, "看不到 " & Name)
        ' The click lands 5 pixels inside the found window, on the control that bears the text.
        xdotool("mousemove --window " & Id & " 5 5 click 1")
    End Sub

    '測試主機裡的表單都在同一個執行緒上建立與操作 (Mono 的 WinForms 換了執行緒，訊息方塊可能不出現)
    ReadOnly 工作 As New Concurrent.BlockingCollection(Of Action)
    ReadOnly 表單執行緒 As Threading.Thread = 啟動表單執行緒()

    Function 啟動表單執行緒() As Threading.Thread
        ' One background STA thread runs the queued actions in order for the whole run.
        Dim Thread As New Threading.Thread(Sub()
                                               For Each Work In 工作.GetConsumingEnumerable
                                                   Work()
                                               Next
                                           End Sub) With {.IsBackground = True}
        Thread.SetApartmentState(Threading.ApartmentState.STA)
        Thread.Start()
        Return Thread
    End Function

    Sub 在表單執行緒(Work As Action)
        Dim Failure As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        Using Done As New Threading.ManualResetEventSlim
            工作.Add(Sub()
                       Try
                           Work()
                       Catch ex As Exception
                           Failure = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
                       End Try
                       Done.Set()
                   End Sub)
            ' This blocks until the action has run, so an action that itself calls 在表單執行緒 would
            ' deadlock.
            Done.Wait()
        End Using
        If Failure IsNot Nothing Then Failure.Throw()
    End Sub

    '測試主機裡的訊息方塊由測試自己按下確定
    Function 按確定() As Task
        ' This must start before the call that shows the message box, because that call holds the
        ' form thread until OK is clicked.
        Return Task.Run(Sub() 按("OK"))
    End Function
End Module

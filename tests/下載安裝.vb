Public Class 下載安裝
    <Fact>
    Sub 下載解壓並置換後重新啟動PrintWorkNet()
        Dim Site = 網站("別的公司")
        ' list.tmp names another company, so the check goes on to download.
        Dim Folder = 更新服務員目錄("file://" & Site & "list.tmp")
        Dim PublicFolder = 新目錄(), Temp = 新目錄()
        Dim Running = 啟動(Folder & "PrintWorkNet.exe")
        ' The old copy must be running so the test can see that the updater closes it.
        Assert.NotNull(視窗("PrintWorkNet 9.4.0.11"))
        Dim Updater = 啟動更新服務員(Folder, Site, PublicFolder, Temp)
        Try
            按("下載更新")
            按("開始下載更新")
            按("OK")
            Assert.True(Updater.WaitForExit(30000))
            Assert.True(Running.WaitForExit(5000))
            Assert.Equal("9.4.0.12", 版本(PublicFolder & "PrintWorkNet.exe"))
            Assert.Equal("9.4.0.12", 版本(Folder & "PrintWorkNet.exe"))
            Assert.NotNull(視窗("PrintWorkNet 9.4.0.12"))
            '新的 PrintWorkNet 繼承了 TMPDIR，Mono 會在那裡暫時建立 CASESENSITIVETEST 檔
            Assert.Empty(Directory.GetFiles(Temp).Where(Function(f) Not Path.GetFileName(f).StartsWith("CASESENSITIVETEST")))
        Finally
            If Not Updater.HasExited Then Updater.Kill()
            If Not Running.HasExited Then Running.Kill()
            ' The restarted PrintWorkNet has no Process object here, so it is found by name.
            Dim Started As Integer = ShowProcess("PrintWorkNet")
            If Started <> 0 Then CloseProcess(Started)
        End Try
    End Sub

    <Fact>
    Sub 複製到公用目錄失敗時不算更新完畢()
        Dim Site = 網站("別的公司")
        ' The public folder path names a subfolder that was never created, so the copy fails.
        Dim Updater = 啟動更新服務員(更新服務員目錄("file://" & Site & "list.tmp"), Site, 新目錄() & "沒有這個目錄/")
        Try
            按("下載更新")
            按("開始下載更新")
            ' Still running after 10 seconds means the update was not treated as finished.
            Assert.False(Updater.WaitForExit(10000))
            按("結束")
            Assert.True(Updater.WaitForExit(10000))
        Finally
            If Not Updater.HasExited Then Updater.Kill()
            Dim Started As Integer = ShowProcess("PrintWorkNet")
            If Started <> 0 Then CloseProcess(Started)
        End Try
    End Sub

    <Fact>
    Sub 套件不是GZip時不置換且可以結束()
        Dim Site = 網站("別的公司", "不是壓縮檔")
        Dim Folder = 更新服務員目錄("file://" & Site & "list.tmp")
        Dim PublicFolder = 新目錄()
        Dim Updater = 啟動更新服務員(Folder, Site, PublicFolder, 新目錄())
        Try
            按("下載更新")
            按("開始下載更新")
            ' A fixed 5-second pause lets the download and decompression be attempted before 結束 is
            ' clicked.
            Threading.Thread.Sleep(5000)
            按("結束")
            Assert.True(Updater.WaitForExit(10000))
            Assert.False(File.Exists(PublicFolder & "PrintWorkNet.exe"))
            Assert.Equal("9.4.0.11", 版本(Folder & "PrintWorkNet.exe"))
        Finally
            If Not Updater.HasExited Then Updater.Kill()
        End Try
    End Sub

    <Fact>
    Sub 放棄後檔案不變並可再檢查()
        在表單執行緒(Sub()
            Dim Form = 新表單(網站("別的公司"))
            Form.下載更新()
            ' Button4_Click is private, so reflection runs the give-up handler directly.
            GetType(Frm_更新服務員).GetMethod("Button4_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Form, {Nothing, EventArgs.Empty})
            Assert.Equal("使用這放棄。", 清單(Form).Last)
            Assert.True(Form.Button2.Enabled)
            Assert.Empty(Directory.GetFiles(欄位(Form, "PublicPath")))
            Assert.Equal("9.4.0.11", 版本(欄位(Form, "ExeFilePathName")))
            Form.下載更新()
            Assert.Equal("搜尋到有新版本。", 清單(Form).Last)
        End Sub)
    End Sub
End Class

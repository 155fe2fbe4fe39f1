''' <summary>
''' Launches part.exe under Mono and watches its X windows. With the four comma-separated arguments
''' it shows its version and the PrintWork argument and stays open. With an empty field it shows a
''' message and exits after OK, and the 結束 button makes it exit.
''' </summary>
Public Class 啟動與結束
    <Fact>
    Sub 以主程式的參數啟動後顯示表單()
        Dim Updater = 啟動更新服務員(更新服務員目錄("file:///none"), 新目錄(), 新目錄())
        Try
            Assert.NotNull(視窗("版本 {1.0.0.0}"))
            Assert.NotNull(視窗("PrintWork"))
            Assert.False(Updater.WaitForExit(2000))
        Finally
            If Not Updater.HasExited Then Updater.Kill()
        End Try
    End Sub

    <Fact>
    Sub 參數空白時顯示訊息並關閉()
        ' The second of the four comma-separated fields is empty.
        Dim Updater = 啟動(更新服務員目錄("file:///none") & "part.exe", "a,,c,d")
        Try
            Assert.NotNull(視窗("訊息"))
            按("OK")
            Assert.True(Updater.WaitForExit(10000))
        Finally
            If Not Updater.HasExited Then Updater.Kill()
        End Try
    End Sub

    <Fact>
    Sub 結束鈕關閉更新服務員()
        Dim Updater = 啟動更新服務員(更新服務員目錄("file:///none"), 新目錄(), 新目錄())
        Try
            按("結束")
            Assert.True(Updater.WaitForExit(10000))
        Finally
            If Not Updater.HasExited Then Updater.Kill()
        End Try
    End Sub
End Class

''' <summary>
''' Runs the form inside the test host, on the form thread, to test the update check. A newer
''' version on the site is listed and Button2 is disabled. A listed company, an unreadable list, a
''' malformed version line or a missing PrintWorkNet ends in a message, and the form closes or
''' reports failure. Version splitting and three-part comparison are tested directly.
''' </summary>
Public Class 檢查更新
    <Fact>
    Sub 有新版本時列出並詢問是否更新()
        在表單執行緒(Sub()
            Dim Form = 新表單(網站("別的公司"))
            Form.下載更新()
            Dim Lines = 清單(Form)
            Assert.Contains("您目前的版本: 09.4.011", Lines)
            Assert.Contains("最新的版本: 09.4.012", Lines)
            Assert.Equal("搜尋到有新版本。", Lines.Last)
            Assert.False(Form.Button2.Enabled)
        End Sub)
    End Sub

    '不取得版本檔: 暫存目錄裡原有的版本檔還在 (下載與解析會覆寫並刪除它)
    <Theory>
    <InlineData("測試公司")>
    <InlineData(Nothing)>
    Sub 名單上的公司或名單讀不到時關閉且不取得版本檔(List As String)
        在表單執行緒(Sub()
            Dim Site = 網站(List)
            If List Is Nothing Then File.Delete(Site & "list.tmp")
            Dim Form = 新表單(Site)
            ' If this file survives, the version file was never downloaded.
            File.WriteAllText(欄位(Form, "destinationFileName"), "舊的版本檔")
            ' OK is clicked from a separate task, because 下載更新 shows a message box and does not
            ' return until it closes.
            Dim Ok = 按確定()
            Form.下載更新()
            Ok.Wait()
            Assert.True(Form.IsDisposed)
            Assert.True(File.Exists(欄位(Form, "destinationFileName")))
        End Sub)
    End Sub

    <Fact>
    Sub 版本檔有錯的行時關閉()
        在表單執行緒(Sub()
            Dim Form = 新表單(網站("別的公司"))
            ' This single line has no commas, unlike the name,version,URL lines the site writes,
            ' and 解析記錄檔 is called directly without a download.
            File.WriteAllText(欄位(Form, "destinationFileName"), "PrintWorkNet 9.4.012")
            Dim Ok = 按確定()
            Form.解析記錄檔()
            Ok.Wait()
            Assert.True(Form.IsDisposed)
        End Sub)
    End Sub

    <Fact>
    Sub 沒有PrintWorkNet時更新失敗()
        在表單執行緒(Sub()
            ' The install path points into a fresh empty folder, so no PrintWorkNet.exe exists
            ' there.
            Dim Form = 新表單(網站("別的公司"), 新目錄() & "PrintWorkNet.exe")
            Dim Ok = 按確定()
            Form.下載更新()
            Ok.Wait()
            Assert.Equal("更新失敗，請連繫原廠。", 清單(Form).Last)
        End Sub)
    End Sub

    <Fact>
    Sub 版本號碼不是三段時失敗()
        在表單執行緒(Sub()
            Dim A As Object = Nothing, B As Object = Nothing, C As Object = Nothing
            Using Form As New Frm_更新服務員
                Dim Ok = 按確定()
                Assert.False(Form.分解版本號碼("09.4", A, B, C))
                Ok.Wait()
                Assert.True(Form.分解版本號碼("09.4.012", A, B, C))
            End Using
            Assert.Equal({"09", "4", "012"}, {A, B, C})
        End Sub)
    End Sub

    '與目前的 09.4.011 比較: 三段中任一段較新才算新版本
    <Theory>
    <InlineData("10", "0", "000", True)>
    <InlineData("09", "5", "000", True)>
    <InlineData("09", "4", "012", True)>
    <InlineData("09", "4", "011", False)>
    <InlineData("08", "9", "999", False)>
    <InlineData("09", "3", "999", False)>
    <InlineData("09", "4", "010", False)>
    Sub 比較版本大小(A As String, B As String, C As String, Newer As Boolean)
        在表單執行緒(Sub()
            Using Form As New Frm_更新服務員
                ' For example, 09,5,000 is newer than 09.4.011 because of its middle part, while
                ' 09,3,999 is not despite its larger last part, so the earlier parts decide first.
                Assert.Equal(Newer, Form.比較版本大小(A, B, C, "09", "4", "011"))
            End Using
        End Sub)
    End Sub
End Class

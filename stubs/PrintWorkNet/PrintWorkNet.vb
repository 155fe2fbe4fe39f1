' 代替品: 更新服務員所更新的主程式 PrintWorkNet.exe。
' 檔案版本在建置時指定 (-p:FileVersion=9.4.0.11)，視窗標題顯示版本，關閉前一直開著。
Module PrintWorkNet
    Sub Main()
        Dim Version As String = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Windows.Forms.Application.ExecutablePath).FileVersion
        System.Windows.Forms.Application.Run(New System.Windows.Forms.Form With {.Text = "PrintWorkNet " & Version})
    End Sub
End Module

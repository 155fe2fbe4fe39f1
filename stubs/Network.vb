' 代替品 (只在非 Windows 建置時編入): Mono 之下 My.Computer.Network.DownloadFile(showUI:=True)
' 的進度視窗會丟出 NullReferenceException。只代替這一個成員: 交給 Visual Basic 執行階段真的下載，但不顯示進度視窗。
Namespace My
    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property Network As New 無視窗網路
    End Class

    Friend Class 無視窗網路
        Inherits Global.Microsoft.VisualBasic.Devices.Network

        ''' <summary>
        ''' Unlike the library class, only this eight-argument DownloadFile overload is callable
        ''' here.
        ''' </summary>
        Public Shadows Sub DownloadFile(ByVal address As String, ByVal destinationFileName As String, ByVal userName As String, ByVal password As String, ByVal showUI As Boolean, ByVal connectionTimeout As Integer, ByVal overwrite As Boolean, ByVal onUserCancel As FileIO.UICancelOption)
            MyBase.DownloadFile(address, destinationFileName, userName, password, False, connectionTimeout, overwrite, onUserCancel)
        End Sub
    End Class
End Namespace

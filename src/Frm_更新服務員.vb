Imports System.IO

''' <summary>
''' Form that checks a remote version list against the local executable's file version. When a newer
''' build is offered, it downloads and decompresses it, closes the running main program, copies the
''' new executable to the shared path and the program folder, then restarts it.
''' </summary>
Public Class Frm_更新服務員

    ''' <summary>
    ''' URL of the remote version list; it is the second comma-separated argument passed on the
    ''' command line.
    ''' </summary>
    Dim DownloadUrl As String
    ''' <summary>
    ''' Temp-folder path where the version list is downloaded before 解析記錄檔 reads and deletes it.
    ''' </summary>
    Dim destinationFileName As String
    ''' <summary>
    ''' Version of the local executable, built by 取得應用程式版本號碼 as major.minor.private, for example
    ''' "09.4.012".
    ''' </summary>
    Dim VersionInfo1 As String = ""                     ' 版本資訊
    ''' <summary>
    ''' Version read from the second field of the remote list by 解析記錄檔; 下載更新 treats it as a failure
    ''' while it is still empty.
    ''' </summary>
    Dim VersionInfo2 As String = ""                     ' 版本資訊
    ''' <summary>
    ''' Download address of the compressed update, taken from the third field of the remote list.
    ''' </summary>
    Dim NewFileDownloadPath As String = ""
    ''' <summary>
    ''' Name of the temp file the update is downloaded into, equal to the download path's file name
    ''' without extension. For ".../PrintWorkNet.zip" the temp file is named "PrintWorkNet".
    ''' </summary>
    Dim DownLoadCompressFile As String                  '下載檔案名稱
    Dim PublicPath As String = ""
    Dim ExeFilePathName As String

    '檔案壓縮類別宣告
    Private m_ZipUtility As ZipUtility

    '暫存目錄
    Dim TempPath As String

    Dim AllSpecialDirectory(7) As EverySpecialDirectory
    Dim CompanyNameA As String
    Dim ProgramName As String
    ''' <summary>
    ''' Name without extension, used to look up the running main program; AppExeName below is the
    ''' file name that gets replaced.
    ''' </summary>
    Dim AppExeName1 As String = "PrintWorkNet"
    Dim AppExeName As String = AppExeName1 & ".exe"
    Dim SoftName As String = "PrintWork"

    ''' <summary>
    ''' Reads the four comma-separated command-line arguments (public path, list URL, company name,
    ''' soft name) and prepares the temp and executable paths. It stops or closes the form whenever
    ''' one of them is missing.
    ''' </summary>
    Private Sub Frm_PWS更新服務員_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' End terminates the whole process at once, so no cleanup or Close events run for the
        ' second instance.
        If PrevInstance() Then
            MsgBox(My.Resources.更新服務員已經在執行中)
            End
        End If

        m_ZipUtility = New ZipUtility             '檔案壓縮

        Label1.Text = " " & My.Resources.更新服務員將協助您更新旭麗軟體 & vbCrLf & vbCrLf & My.Resources.僅保固內客戶可獲取免費更新 & vbCrLf & My.Resources.保固外客戶請勿更新以免資料庫版本不同造成問題
        Try
            Dim CommandString As String = Command()
            ' Without any comma the arguments cannot be the expected list, so the process ends
            ' with error 101.
            If InStr(CommandString, ",", CompareMethod.Binary) = 0 Then
                MsgBox(My.Resources.參數錯誤 & "101")
                Me.Close()
                Me.Dispose()
                End
            End If

            ' Fewer than four fields makes an index below throw, which is reported as error 102.
            ' Extra fields are ignored.
            Dim ArgumentData() As String = Split(CommandString, ",")
            Try
                PublicPath = CheckPath(ArgumentData(0).Trim)
                DownloadUrl = ArgumentData(1).Trim
                CompanyNameA = ArgumentData(2).Trim
                SoftName = ArgumentData(3).Trim

                Label5.Text = SoftName
            Catch ex As Exception
                MsgBox(My.Resources.參數錯誤 & "102")
                Me.Close()
                Me.Dispose()
                Exit Sub
            End Try

            ' The temp folder may or may not end with a backslash; later code concatenates file
            ' names directly, so one is appended when it is missing.
            TempPath = My.Computer.FileSystem.SpecialDirectories.Temp    '移到這宣告抓取系統暫存資料夾路徑

            If Not Microsoft.VisualBasic.Right(TempPath, 1) = "\" Then
                TempPath = TempPath & "\"
            End If

            ' A field can be present but blank, for example "a,,b,c"; this check rejects that
            ' case, which the split alone does not catch.
            If PublicPath.Trim = "" Or DownloadUrl.Trim = "" Or CompanyNameA.Trim = "" Or SoftName.Trim = "" Then
                MsgBoxA(My.Resources.參數錯誤 & vbCrLf & My.Resources.請由主程式啟動更新管理員以確保版本一致性, "訊息")
                Me.Close()
                Me.Dispose()
                Exit Sub
            End If

            destinationFileName = TempPath & "LabPrintinfo.txt"

            ' Appending "\" and then collapsing "\\" keeps a single separator both for a root
            ' folder such as "C:\" and for a normal folder such as "C:\App".
            ExeFilePathName = Replace(My.Application.Info.DirectoryPath & "\", "\\", "\") & AppExeName

            ' Shows the updater's own assembly version, not the version of the executable being
            ' updated.
            Label3.Text = "版本 {" & My.Application.Info.Version.ToString() & "}"

            Me.BringToFront()
        Catch ex As Exception
            MsgBoxA(ex.Message, "訊息")
            Me.Close()
            Me.Dispose()
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        下載更新()
    End Sub

    ''' <summary>
    ''' Checks for an update: tests the network, checks the company against the blacklist, downloads
    ''' and parses the version list, then compares remote and local versions. Panel1, which offers
    ''' the download, only becomes visible when the remote version is newer.
    ''' </summary>
    Public Sub 下載更新()
        Panel1.Visible = False

        Dim ErrorMessage As String = ""

        With ListBox1.Items
            Try
                .Clear()
                VersionInfo2 = "" '歸零
                VersionInfo1 = ""
                '歸零
                .Add("目前公用路徑: " & PublicPath)

                ' DoEvents lets the list box repaint before the blocking network calls that
                ' follow.
                Application.DoEvents()

                Dim Client As New System.Net.WebClient()

                .Add("請稍候，正在從網站上檢查更新版本。")
                .Add("這個動作將會連上網際網路")
                .Add("您若有安裝防火牆，防火牆必須放行。")
                .Add("")
                .Add("開始檢查更新")
                My.Application.DoEvents()

                ' IsAvailable only reports that some network connection exists, so an unreachable
                ' site still surfaces later as a DownloadFile exception in the Catch below.
                If 測試本機網路(ErrorMessage) = False Then
                    .Add("")
                    .Add("您的電腦目前無法連線網際網路，當可以連線時再試一次!")
                    ListBox1.SelectedIndex = .Count - 1
                    Return
                End If

                '要加入黑名單的判斷
                If CheckBlackName(CompanyNameA) Then
                    ' CheckBlackName has already shown its own message, both for a listed company
                    ' and for a failed blacklist download, so this path just closes.
                    Me.Close()
                    Me.Dispose()
                    Return
                End If

                My.Application.DoEvents()

                ' Overwrites any earlier copy of the list file; 解析記錄檔 then fills ProgramName,
                ' VersionInfo2 and NewFileDownloadPath from it.
                Client.DownloadFile(DownloadUrl, destinationFileName)

                解析記錄檔()    '這個動作會取得下載正確的路徑的壓縮檔 及 取得新的版本號

                DownLoadCompressFile = Path.GetFileNameWithoutExtension(NewFileDownloadPath)   '取得檔案名稱 不含副檔名

                Dim VerA1 As String = ""
                Dim VerB1 As String = ""
                Dim VerC1 As String = ""
                Dim VerA2 As String = ""
                Dim VerB2 As String = ""
                Dim VerC2 As String = ""
                ' VerA1..VerC1 receive the local parts through ByRef, so the comparison below does
                ' not need to split VersionInfo1 again.
                VersionInfo1 = 取得應用程式版本號碼(ExeFilePathName, VerA1, VerB1, VerC1)
                ' An empty local version means the executable could not be read, and an empty
                ' remote version means the list had no usable line. Either way nothing is
                ' compared.
                If VersionInfo1 = "" Or VersionInfo2 = "" Then
                    Beep()
                    .Add("更新失敗，請連繫原廠。")
                    Exit Sub
                ElseIf VersionInfo2 = "" Then
                    Beep()
                    .Add("更新失敗，請連繫原廠。")
                    Exit Sub
                End If

                ' A remote version starting with "9.4" gets a leading zero, so "9.4.5" becomes
                ' "09.4.5". This matches the two-digit major part that 取得應用程式版本號碼 produces.
                If Microsoft.VisualBasic.Left(VersionInfo2, 3) = "9.4" Then VersionInfo2 = "0" & VersionInfo2

                ' "09.4.5" splits into "09", "4" and "5"; fewer than three parts fails here.
                If Not 分解版本號碼(VersionInfo2, VerA2, VerB2, VerC2) Then '分解出 這三個不同段的版本編號
                    Beep()
                    .Add("更新失敗，請連繫原廠。")
                    Exit Sub
                End If

                .Add("您目前的版本: " & VersionInfo1)
                .Add("最新的版本: " & VersionInfo2)
                ListBox1.SelectedIndex = .Count - 1

                ' The remote parts are passed first, so the result is True only when the remote
                ' version is strictly newer. Remote 09.4.5 against local 09.4.007 compares 9=9,
                ' 4=4, then 5>7 is false, so no update is offered.
                If 比較版本大小(VerA2, VerB2, VerC2, VerA1, VerB1, VerC1) Then '比較
                    .Add("搜尋到有新版本。")
                    ' Button2 stays disabled while the download offer in Panel1 is pending;
                    ' Button4 or a failure re-enables it.
                    Button2.Enabled = False
                    Panel1.Visible = True
                Else
                    Beep()
                    .Add("沒有新版本，您目前的版本已經是最新的了。")
                End If
                ListBox1.SelectedIndex = ListBox1.Items.Count - 1
            Catch ex As Exception
                ' Any exception, including a failed list download, restores both buttons and
                ' writes the message to the list box so the user can retry.
                Button2.Enabled = True
                Label1.Text = "更新並未完成。"

                Me.Show()
                MsgBox("例外狀況: " & vbCrLf & ex.Message)
                ListBox1.Items.Add("更新並未完成。")
                ListBox1.Items.Add("例外狀況: " & vbCrLf & ex.Message)
                ListBox1.SelectedIndex = ListBox1.Items.Count - 1
                NotifyIcon1.Text = "ralvarel 更新服務員"
                Button1.Enabled = True
                Button2.Enabled = True
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Compares two three-part versions numerically, part by part, using Val. For example
    ''' "10","0","1" against "09","9","999" returns True at the first part because 10&gt;9. Equal
    ''' versions return False.
    ''' </summary>
    Public Function 比較版本大小(ByVal VerA1 As String, ByVal VerB1 As String, ByVal VerC1 As String, ByVal VerA2 As String, ByVal VerB2 As String, ByVal VerC2 As String) As Boolean
        Dim rtn As Boolean = False

        If Val(VerA1) > Val(VerA2) Then
            rtn = True
        ElseIf Val(VerA1) = Val(VerA2) Then
            '比較B
            If Val(VerB1) > Val(VerB2) Then
                rtn = True
            ElseIf Val(VerB1) = Val(VerB2) Then
                '比較C
                If Val(VerC1) > Val(VerC2) Then
                    rtn = True
                Else
                    rtn = False
                End If
            Else
                rtn = False
            End If
        Else
            rtn = False
        End If

        Return rtn
    End Function

    ''' <summary>
    ''' Reads the directory's access control list, adds an Allow FullControl rule for the account
    ''' name "Everyone" and writes the list back. Any failure only shows a message, and the
    ''' directory keeps its previous rules.
    ''' </summary>
    Public Sub 設定目錄權限(ByVal Path As String)
        Try
            Dim dir As New DirectoryInfo(Path)
            Dim ds As System.Security.AccessControl.DirectorySecurity = dir.GetAccessControl()
            Dim PrinterRule As New System.Security.AccessControl.FileSystemAccessRule("Everyone", System.Security.AccessControl.FileSystemRights.FullControl, System.Security.AccessControl.AccessControlType.Allow)
            ds.AddAccessRule(PrinterRule)
            dir.SetAccessControl(ds)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "設定目錄權限" & vbCrLf & "請確定目前使用者有 " & Path & "這個目錄的寫入權限。")
        End Try
    End Sub

    ''' <summary>
    ''' Splits a dotted version into its first three parts through ByRef; any parts after the third
    ''' are ignored. Fewer than three parts throws inside the Try, shows the message and returns
    ''' False.
    ''' </summary>
    Public Function 分解版本號碼(ByVal VersionInfo2 As Object, ByRef VerA2 As Object, ByRef VerB2 As Object, ByRef VerC2 As Object) As Boolean
        Dim rtn As Boolean = False
        Try
            Dim VersionData() As String = Split(VersionInfo2, ".")

            VerA2 = VersionData(0)
            VerB2 = VersionData(1)
            VerC2 = VersionData(2)
            rtn = True
        Catch ex As Exception
            MsgBox(ex.Message)
            rtn = False
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' Performs the update offered by 下載更新 and relies on NewFileDownloadPath and
    ''' DownLoadCompressFile set there. Steps in order: download to temp, decompress to TempPath
    ''' &amp; AppExeName, delete the archive, close a running main program, copy to the public path,
    ''' copy to the program folder, then restart or report failure.
    ''' </summary>
    Public Sub 開始下載更新()
        Dim result As String = ""
        Try

            Panel1.Visible = False

            With ListBox1.Items
                Button2.Enabled = False
                Button1.Enabled = False

                '原來的公用資料夾路徑與本機下載資料夾相同時
                If PublicPath.Trim = Replace(My.Application.Info.DirectoryPath.Trim & "\", "\\", "\") Then
                    .Add("預設下載存放路徑與主程式執行檔路徑相同")

                End If

                .Add("正在開始下載更新" & vbCrLf & "下載的同時，您可以繼續您的工作。")
                ' Timer1 hides the form from its first Tick while it is enabled; it is disabled
                ' right after the download so a later Tick does nothing.
                Timer1.Enabled = True
                NotifyIcon1.Text = "更新服務員/下載更新中..."
                Application.DoEvents()
                ' The arguments are empty credentials, a progress dialog shown, a 100 ms timeout,
                ' overwrite on, and an exception if the user cancels, which lands in the Catch
                ' below.
                My.Computer.Network.DownloadFile(NewFileDownloadPath, TempPath & DownLoadCompressFile, "", "", True, 100, True, FileIO.UICancelOption.ThrowException)
                Timer1.Enabled = False
                .Add("下載完成，正在解壓縮檔案，請稍候。")
                ListBox1.SelectedIndex = .Count - 1
                My.Application.DoEvents()

                Me.Show()
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()
                ' The archive is decompressed straight to the executable's file name in the temp
                ' folder; an empty result means success.
                result = 解壓縮檔案(TempPath & DownLoadCompressFile, TempPath & AppExeName)   '結果不等於空白就是有錯 error

                '如果壓縮檔存在 刪除掉
                If IO.File.Exists(TempPath & DownLoadCompressFile) = True Then
                    IO.File.Delete(TempPath & DownLoadCompressFile)
                End If

                Me.Cursor = Cursors.Default

                If result = "" Then
                    .Add("解壓完成。")
                    NotifyIcon1.Text = "旭麗更新服務員"
                    Me.Show()
                Else

                    Beep()
                    Beep()
                    .Add("更新檔解壓縮失敗" & vbCrLf & result & vbCrLf & "請重新下載或是連繫原廠。")
                    NotifyIcon1.Text = "旭麗更新服務員"
                    Me.Show()
                End If

                ListBox1.SelectedIndex = .Count - 1
                My.Application.DoEvents()

                '關閉有開啟過的管理員。

                '定義一個整數來取得傳來的值
                Dim results As Integer

                ' A non-zero result from ShowProcess is taken to mean the main program is running.
                ' It is passed to CloseProcess after the message so the executable file can be
                ' overwritten.
                results = ShowProcess(AppExeName1)
                If results = 0 Then

                Else

                    MsgBoxA("更新管理員偵測到有一個旭麗管理系統正在執行中，請先儲存您的工作並結束旭麗管理系統" & vbCrLf & "直接按下確定鍵，由系統直接關閉並更新到新版本。", "訊息")
                    CloseProcess(results)
                    Application.DoEvents()

                End If

                ListBox1.Items.Add("複製到公用目錄。")
                ListBox1.SelectedIndex = .Count - 1

                .Add("正在複製檔案。")
                .Add("複製到 " & PublicPath & AppExeName)

                ListBox1.SelectedIndex = .Count - 1
                My.Application.DoEvents()

                '這部份複製檔案到 公用路徑(使用者設定)
                result = FileCopy(TempPath & AppExeName, CheckPath(PublicPath) & AppExeName)
                Dim PublicCopyResult As String = result
                If result <> "" Then
                    ListBox1.Items.Add("複製到公用目錄失敗。")
                    ListBox1.Items.Add(result)
                    ListBox1.Items.Add("來源路徑: " & TempPath & AppExeName)
                    ListBox1.Items.Add("目的路徑: " & CheckPath(PublicPath) & AppExeName)
                    ListBox1.Items.Add("請確認擁有足夠的權限。")
                    ListBox1.SelectedIndex = .Count - 1
                End If

                .Add("置換本機執行檔 。")
                ListBox1.SelectedIndex = .Count - 1

                '這裡複製檔案到目前執行目錄
                .Add("複製到 " & Replace(My.Application.Info.DirectoryPath.Trim & "\", "\\", "\") & AppExeName)
                My.Application.DoEvents()
                ' File.Copy overwrites the existing executable in the program folder. The temp
                ' copy is only deleted when this succeeds, so it remains for inspection after a
                ' failure.
                result = FileCopy(TempPath & AppExeName, Replace(My.Application.Info.DirectoryPath.Trim & "\", "\\", "\") & AppExeName)
                If result = "" Then

                    .Add("複製完成，請稍候。")
                    ListBox1.SelectedIndex = .Count - 1
                    My.Application.DoEvents()

                    .Add("正在刪除暫存檔...")
                    ListBox1.SelectedIndex = .Count - 1


                    My.Application.DoEvents()
                    '這裡刪除就行
                    If File.Exists(TempPath & AppExeName) = True Then
                        File.Delete(TempPath & AppExeName)
                    End If
                Else
                    ListBox1.Items.Add("複製檔案到執行目錄失敗。")
                    ListBox1.Items.Add(result)
                    ListBox1.SelectedIndex = .Count - 1
                End If

                ' Only when both copies returned an empty string is the new executable launched
                ' with Shell and the updater closed; otherwise Button1 is re-enabled so the user
                ' can exit.
                If result <> "" Or PublicCopyResult <> "" Then
                    .Add("更新失敗，請修正問題然後再試一次。")
                    ListBox1.SelectedIndex = .Count - 1
                    Button1.Enabled = True
                    My.Application.DoEvents()
                    NotifyIcon1.Text = "旭麗更新服務員"
                    Me.Show()
                Else
                    .Add("更新完畢，重新啟動管理系統。")
                    ListBox1.SelectedIndex = .Count - 1
                    .Add("更新完畢。")
                    .Add("更新程式已經放置於公用資料夾，當其他使用者啟動管理系統時，將會更新到新版。")
                    ListBox1.SelectedIndex = .Count - 1
                    My.Application.DoEvents()
                    Shell(Replace(My.Application.Info.DirectoryPath.Trim & "\", "\\", "\") & AppExeName, AppWinStyle.NormalFocus)
                    NotifyIcon1.Text = "旭麗更新服務員"

                    Me.Close()

                End If
            End With
        Catch ex As Exception

            ' Exceptions from the download, a user cancel, or the file operations all end here
            ' with both buttons re-enabled, so the check can be repeated.
            Button2.Enabled = True
            Label1.Text = "更新並未完成。"

            Me.Show()
            MsgBox("例外狀況: " & vbCrLf & ex.Message)
            ListBox1.Items.Add("更新並未完成。")
            ListBox1.Items.Add("例外狀況: " & vbCrLf & ex.Message)
            ListBox1.SelectedIndex = ListBox1.Items.Count - 1
            NotifyIcon1.Text = "ralvarel 更新服務員"
            Button1.Enabled = True
            Button2.Enabled = True
        End Try
    End Sub


    ''' <summary>
    ''' Reads the downloaded list line by line, splitting each on commas. Every line overwrites
    ''' ProgramName, VersionInfo2 and NewFileDownloadPath, so the last line's values are kept. An
    ''' empty file leaves them unchanged.
    ''' </summary>
    Public Sub 解析記錄檔()
        Try
            Using sr As StreamReader = File.OpenText(destinationFileName)
                Dim s As String
                s = sr.ReadLine
                Do Until s Is Nothing
                    Dim LineData() As String = Split(s, ",")
                    Try

                        ' A line with fewer than three fields throws here; the form is closed and
                        ' the Sub exits before the list file is deleted.
                        ProgramName = LineData(0).Trim                         '程式名稱
                        VersionInfo2 = LineData(1).Trim
                        NewFileDownloadPath = LineData(2).Trim
                    Catch ex As Exception
                        MsgBox("記錄檔內容錯誤。")
                        Me.Close()
                        Exit Sub
                    End Try

                    s = sr.ReadLine
                Loop
            End Using
            ' The list file is removed only after a complete read, so the next check always
            ' downloads a fresh copy.
            If File.Exists(destinationFileName) = True Then
                File.Delete(destinationFileName)
            End If
        Catch ex As Exception
            MessageBox.Show("檔案無法開啟或讀取。" & System.Environment.NewLine & _
                            "請確認檔案名稱是否正確，以及您是否有讀取權限。" & System.Environment.NewLine & _
                            System.Environment.NewLine & _
                            "例外狀況：" & ex.Message)
        End Try
    End Sub


    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '結束更新管理員
        Me.Close()
    End Sub

    ''' <summary>
    ''' Hides the form once the tick arrives during a download, then disables the timer so it fires
    ''' only once per download.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Timer1.Enabled = True Then Me.Hide()
        Timer1.Enabled = False
    End Sub


    ''' <summary>
    ''' Decompresses SourceFile into DestinationFile with m_ZipUtility and deletes the archive on
    ''' success. It returns "" on success or an error text otherwise; after a failure the archive is
    ''' left in place.
    ''' </summary>
    Public Function 解壓縮檔案(ByVal SourceFile As String, ByVal DestinationFile As String) As String
        If SourceFile.Length > 0 AndAlso DestinationFile.Length > 0 Then
            Try
                '參數(壓縮檔案路徑, 儲放未壓縮檔案路徑)
                m_ZipUtility.DecompressFile(SourceFile, DestinationFile)


                If IO.File.Exists(SourceFile) = True Then
                    File.Delete(SourceFile) '壓縮檔案執行後就直接刪除
                End If

                Return ""
            Catch ex As Exception
                If IO.File.Exists(SourceFile) = True Then
                    '只要紀錄 不需要刪除
                End If

                Return "解壓縮檔案過程中發生錯誤!" & Environment.NewLine & ex.Message
            End Try
        Else
            Return "路徑為空，解壓縮失敗。"
        End If
    End Function

    ''' <summary>
    ''' Builds the local version from the file's version resource: the major part is padded to two
    ''' digits, the minor part is left as is, and the private part is padded to three digits. Major
    ''' 9, minor 4, private 7 gives "09.4.007".
    ''' </summary>
    Public Function 取得應用程式版本號碼(ByVal FileName As String, ByRef VerA1 As String, ByRef VerB1 As String, ByRef VerC1 As String) As String
        Try
            '取得程式版本號碼()
            Dim myFileVersionInfo As FileVersionInfo
            myFileVersionInfo = FileVersionInfo.GetVersionInfo(FileName)
            Dim FilePrivatePart As String
            ' The padding makes private parts 7, 45 and 123 into "007", "045" and "123"; Val later
            ' reads them as 7, 45 and 123.
            If myFileVersionInfo.FilePrivatePart < 10 Then
                FilePrivatePart = "00" & myFileVersionInfo.FilePrivatePart
            ElseIf myFileVersionInfo.FilePrivatePart < 100 Then
                FilePrivatePart = "0" & myFileVersionInfo.FilePrivatePart
            Else
                FilePrivatePart = myFileVersionInfo.FilePrivatePart
            End If

            VerA1 = myFileVersionInfo.FileMajorPart.ToString("D2")
            VerB1 = myFileVersionInfo.FileMinorPart
            VerC1 = FilePrivatePart

            Return myFileVersionInfo.FileMajorPart.ToString("D2") & "." & myFileVersionInfo.FileMinorPart & "." & FilePrivatePart
        Catch ex As Exception
            ' A missing or unreadable file returns "", which 下載更新 treats as a failed update.
            MsgBoxA("無法取得系統版本號碼，程式可能不存在。" & vbCrLf & "錯誤訊息: " & ex.Message, "訊息")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Copies with overwrite enabled and turns any exception into its message, so callers test for
    ''' an empty string instead of catching.
    ''' </summary>
    Public Function FileCopy(ByVal SourceFile As String, ByVal DestinationFile As String) As String
        Try
            IO.File.Copy(SourceFile, DestinationFile, True)
        Catch ex As Exception
            Return ex.Message
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Downloads the blacklist from the LabBlackNameUrl app setting and checks whether any line
    ''' occurs inside CompanyName. The search is case-sensitive because of the binary compare. It
    ''' returns True for a match and also when the blacklist cannot be downloaded, so in both cases
    ''' the caller stops the update.
    ''' </summary>
    Public Function CheckBlackName(ByVal CompanyName As String) As Boolean

        Dim Client As New System.Net.WebClient()
        Try
            Client.DownloadFile(Configuration.ConfigurationManager.AppSettings("LabBlackNameUrl"), TempPath & "LabBlackName.tmp")
            Client = Nothing
            Try
                ' A read error here only shows a message and falls through to return False, so the
                ' update continues.
                Dim Lines = IO.File.ReadAllLines(TempPath & "LabBlackName.tmp", System.Text.Encoding.UTF8)
                For Each stmp As String In Lines
                    If InStr(CompanyName, stmp, CompareMethod.Binary) Then
                        MsgBoxA("抱歉，您已經過了保固期，無法獲得免費更新。" & vbCrLf & vbCrLf &
                                                    "目前，您可以以一個優惠的價格購買昇級版本，並同時享有壹年的維護保固與免費更新服務。" & vbCrLf & vbCrLf &
                                                    "旭麗國際有限公司" & vbCrLf &
                                                    "http://www.vendor.example", "訊息")
                        IO.File.Delete(TempPath & "LabBlackName.tmp")

                        Return True
                    End If
                Next

            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & "模組: checkBlackName")
            End Try

            If IO.File.Exists(TempPath & "LabBlackName.tmp") = True Then
                File.Delete(TempPath & "LabBlackName.tmp")
            End If

            Return False
        Catch ex As Exception
            If IO.File.Exists(TempPath & "LabBlackName.tmp") = True Then
                File.Delete(TempPath & "LabBlackName.tmp")
            End If

            MsgBoxA("更新遇到例外狀況，請連繫原廠。" & vbCrLf & ex.Message, "訊息")
            Me.Close()
            Return True
        End Try
    End Function


    ''' <summary>
    ''' Reports whether a network connection is available, resetting Message to "" first. An
    ''' exception fills Message with its text.
    ''' </summary>
    Public Function 測試本機網路(ByRef Message As String) As Boolean
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try
            Message = ""
            Application.DoEvents()
            If My.Computer.Network.IsAvailable = True Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Message = ex.Message
        End Try

        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Function

    ''' <summary>
    ''' Starts the actual update after 下載更新 has shown Panel1.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        開始下載更新()
    End Sub

    ''' <summary>
    ''' The user declined the offered update: the panel is hidden and both buttons are re-enabled so
    ''' the check can be run again or the form closed.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Label1.Text = "使用者放棄。"
        ListBox1.Items.Add("使用這放棄。")
        NotifyIcon1.Text = "旭麗更新服務員"
        Button2.Enabled = True
        Button1.Enabled = True
        Panel1.Visible = False
    End Sub
End Class

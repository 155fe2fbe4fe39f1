'檔案壓縮類別: 更新套件是一個以 GZip 壓縮的檔案
Public Class ZipUtility
    ''' <summary>
    ''' A missing SourceFile, or data that is not GZip, throws to the caller.
    ''' </summary>
    Public Sub DecompressFile(ByVal SourceFile As String, ByVal DestinationFile As String)
        '整個解壓縮成功才寫出檔案，失敗時不留下殘缺的檔案
        Using Source As IO.FileStream = IO.File.OpenRead(SourceFile), Unzip As New IO.Compression.GZipStream(Source, IO.Compression.CompressionMode.Decompress), Content As New IO.MemoryStream
            Unzip.CopyTo(Content)
            ' WriteAllBytes creates DestinationFile or overwrites an existing one.
            IO.File.WriteAllBytes(DestinationFile, Content.ToArray)
        End Using
    End Sub
End Class

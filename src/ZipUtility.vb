Imports System.IO.Compression

'檔案壓縮類別: 更新套件是一個以 GZip 壓縮的檔案
Public Class ZipUtility
    Public Sub DecompressFile(ByVal SourceFile As String, ByVal DestinationFile As String)
        Using Source As IO.FileStream = IO.File.OpenRead(SourceFile), Unzip As New GZipStream(Source, CompressionMode.Decompress), Destination As IO.FileStream = IO.File.Create(DestinationFile)
            Unzip.CopyTo(Destination)
        End Using
    End Sub
End Class

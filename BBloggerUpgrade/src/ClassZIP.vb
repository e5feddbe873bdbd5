' Wraps SharpZipLib to extract one file from a ZIP archive into a folder, and to pack one file
' into a new single-entry archive. Each method returns True and raises its completion event only
' on success; an exception yields False and no event.
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports System.IO

Public Class ClassZIP
    Public Event unzipComplete()
    Public Event zipComplete()
    Public Function Uncompress(ByVal strZipFileName As String, ByVal strLocation As String) As Boolean
        Try
            ' Nome e percorso del file da decomprimere, impostare qui, ad es.:
            ' strZipFileName = "C:\temp\MyZipFile.Zip"
            ' cartella di destinazione, impostare qui, ad es.:
            '   strLocation = "C:\temp"

            Using s As New ZipInputStream(System.IO.File.OpenRead(strZipFileName))
                Dim theEntry As ZipEntry
                theEntry = s.GetNextEntry()

                ' Appending a dummy "x" lets GetDirectoryName return the folder itself when
                ' strLocation ends with a separator, so "C:\temp\" gives the base "C:\temp\".
                ' strLocation must end with a separator, because entry names are appended to it
                ' directly.
                Dim baseDir As String = Path.GetDirectoryName(Path.GetFullPath(strLocation & "x"))
                If Not baseDir.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                    baseDir &= Path.DirectorySeparatorChar
                End If
                ' Only the first entry is extracted. An entry named "..\a.txt" resolves to
                ' "C:\a.txt", outside the base, so the method returns False without writing. An
                ' empty archive gives Nothing here and also returns False.
                Dim destPath As String = Path.GetFullPath(strLocation & theEntry.Name)
                If Not destPath.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase) Then
                    Exit Function
                End If

                Using sw As FileStream = File.Create(destPath)
                    Dim intSize As Integer = 2048
                    Dim data(2047) As [Byte]
                    While (True)
                        intSize = s.Read(data, 0, data.Length)
                        If (intSize > 0) Then
                            sw.Write(data, 0, intSize)
                        Else
                            Exit While
                        End If
                    End While
                End Using
            End Using
            RaiseEvent unzipComplete()
            Return True
        Catch ex As Exception
        End Try
    End Function
    Public Function Compress(ByVal FileToZip As String, ByVal FileZipped As String) As Boolean
        Try
            ' Impostare qui il nome e il percorso del file da comprimere, ad es.
            ' FileToZip = "C:\temp\Documento.txt"
            ' Impostare qui il nome e il percorso del file ZIP risultante, ad es.
            ' FileZipped = "C:\temp\Documento.zip"

            Dim Crc32 As New ICSharpCode.SharpZipLib.Checksum.Crc32()
            Using fs As FileStream = File.OpenRead(FileToZip)
                Using s As New ZipOutputStream(File.Create(FileZipped))
                    ' The upper bound fs.Length - 1 sizes the buffer to hold the whole file, which
                    ' is read into memory at once. Size and CRC are set on the entry before
                    ' PutNextEntry writes it under the bare file name.
                    Dim buffer(fs.Length - 1) As Byte
                    fs.Read(buffer, 0, buffer.Length)
                    Dim entry As ZipEntry = New ZipEntry(Path.GetFileName(FileToZip))
                    entry.DateTime = DateTime.Now
                    entry.Size = fs.Length
                    fs.Close()
                    Crc32.Reset()
                    Crc32.Update(buffer)
                    entry.Crc = Crc32.Value
                    s.PutNextEntry(entry)
                    s.Write(buffer, 0, buffer.Length)
                    s.Finish()
                    s.Close()
                    RaiseEvent zipComplete()
                    Return True
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Function
End Class

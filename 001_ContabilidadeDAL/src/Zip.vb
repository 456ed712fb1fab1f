Imports System.IO
Imports System.Text
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip

Public Class Zip

    ''' <summary>
    ''' Descomprime o ficheiro no caminho targetPath
    ''' </summary>
    ''' <param name="zipFilePath">Caminho completo para o ficheiro zip</param>
    ''' <param name="targetPath">Caminho completo para descomprimir</param>
    ''' <param name="password">Password do zip</param>
    Public Shared Sub DeCompress(ByVal zipFilePath As String, ByVal targetPath As String, ByVal password As String)
        Using zf As New ZipFile(zipFilePath) ' ' string path to Zip file
            ' An empty password is not set, so plain archives open without one.
            If Not String.IsNullOrEmpty(password) Then
                zf.Password = password
            End If ' ' Set Password
            For Each zipEntry As ZipEntry In zf
                Using inputStream As Stream = zf.GetInputStream(zipEntry) '[ZipEntry Object]
                    ExtractFile(inputStream, zipEntry, targetPath)
                End Using
            Next
        End Using
    End Sub

    Public Shared Sub DeCompress(ByVal zipFilePath As String, ByVal targetPath As String)
        DeCompress(zipFilePath, targetPath, "")
    End Sub

    ''' <summary>
    ''' An empty targetPath extracts relative to the current directory.
    ''' </summary>
    Public Shared Sub DeCompress(ByVal zipFilePath As String)
        DeCompress(zipFilePath, "", "")
    End Sub


    ''' <summary>
    ''' Rooted entry names lose their root so they land under targetDir. For example, "C:\a\b.txt"
    ''' becomes "a\b.txt".
    ''' </summary>
    Private Shared Sub ExtractFile(inputStream As Stream, theEntry As ZipEntry, targetDir As String)

        Dim entryFileName As String
        If System.IO.Path.IsPathRooted(theEntry.Name) Then
            Dim pathRoot As String = System.IO.Path.GetPathRoot(theEntry.Name)
            Dim newName As String = theEntry.Name.Substring(pathRoot.Length)
            entryFileName = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(newName), System.IO.Path.GetFileName(theEntry.Name))
        Else
            entryFileName = theEntry.Name
        End If

        Dim targetFileName As String = System.IO.Path.Combine(targetDir, entryFileName)
        Dim fullTargetPath As String = System.IO.Path.GetFullPath(targetFileName)
        Dim baseDir As String = System.IO.Path.GetFullPath(If(String.IsNullOrEmpty(targetDir), ".", targetDir))
        ' The trailing separator stops a sibling folder that shares the prefix, such as "dest2"
        ' beside "dest", from passing the check.
        If Not baseDir.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
            baseDir &= System.IO.Path.DirectorySeparatorChar
        End If
        ' Entries that resolve outside the destination, for example through "..\", stop the whole
        ' extraction. Files written before that entry remain on disk.
        If Not fullTargetPath.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase) Then
            Throw New InvalidDataException("Entrada do zip fora da pasta de destino: " & theEntry.Name)
        End If
        Dim fullDirPath As String = System.IO.Path.GetDirectoryName(fullTargetPath)

        If (Not Directory.Exists(fullDirPath)) Then
            System.IO.Directory.CreateDirectory(fullDirPath)
        End If

        ' Directory entries have no file name, so for them only the folder is created.
        If Not String.IsNullOrEmpty(entryFileName) And System.IO.Path.GetFileName(entryFileName) <> "" Then
            Using outputStream As New FileStream(targetFileName, FileMode.Create, FileAccess.Write)
                CopyStreams(inputStream, outputStream)
            End Using
        End If

    End Sub

    Private Shared Sub CopyStreams(source As Stream, destination As Stream)
        ' A VB array bound is the last index, so the buffer is 8193 bytes.
        Dim buffer As Byte() = New Byte(8192) {}
        ' Copies until Read returns 0, then flushes the destination.
        While (True)
            Dim count As Integer = source.Read(buffer, 0, buffer.Length)
            If (count > 0) Then
                destination.Write(buffer, 0, count)
            Else
                destination.Flush()
                Exit While
            End If
        End While
    End Sub

    ''' <summary>
    ''' Comprimir um ficheiro.
    ''' </summary>
    ''' <param name="Caminho">Caminho do ficheiro a comprimir.</param>
    ''' <param name="NomeFicheiro">Nome do ficheiro a comprimir.</param>
    ''' <param name="NomeZip">Nome do ficheiro.</param>
    ''' <param name="Password">Password para o ficheiro comprimido.</param>
    ''' <returns>Devolve true se correctamente comprimido, caso contrário false.</returns>
    Public Shared Function Compress(ByVal Caminho As String, ByVal NomeFicheiro As String, ByVal NomeZip As String, ByVal Password As String) As Boolean

        ' -------------------
        ' Dados do zipfile
        Dim strmZipOutputStream As ZipOutputStream
        ' Both the zip and the source file are taken from the same folder, joined with "\".
        Dim strFile As String = Caminho & "\" & NomeZip

        ' -------------------
        ' Criar stream de output para o zipfile
        strmZipOutputStream = New ZipOutputStream(File.Create(strFile))
        Try

        'Compression Level: 0-9
        '0: no(Compression)
        '9: maximum Compression
        strmZipOutputStream.SetLevel(9)

        'Set Password
        strmZipOutputStream.Password = Password

        ' -------------------
        ' Ficheiro a ser comprimido
        Dim strFile1 As String = Caminho & "\" & NomeFicheiro

        ' -------------------
        ' Open file

        Dim strmFile As FileStream = File.OpenRead(strFile1)
        ' A VB array bound is the last index, so this holds exactly Length bytes. An empty file
        ' gives an empty array. Files longer than Int32 range make CInt throw OverflowException.
        Dim abyBuffer As Byte() = New Byte(CInt(strmFile.Length - 1)) {}
        strmFile.Read(abyBuffer, 0, abyBuffer.Length)

        ' -------------------
        ' Criar nova Zip Entry
        Dim objZipEntry As ZipEntry = New ZipEntry(Path.GetFileName(strFile1))

        ' --- Set the Date/Time
        objZipEntry.DateTime = DateTime.Now

        ' --- Set the File Size
        objZipEntry.Size = strmFile.Length

        ' --Close the file.
        strmFile.Close()

        'Add Entry to Zip Output Stream.
        strmZipOutputStream.PutNextEntry(objZipEntry)

        strmZipOutputStream.Write(abyBuffer, 0, abyBuffer.Length)


        'Finalizes the Zip File Previously Opened With ZipOutputStream and
        'Makes It Ready For Saving
        strmZipOutputStream.Finish()
        Finally
            strmZipOutputStream.Close()
        End Try

        ' There is no false path; any failure throws instead.
        Return True

    End Function

    ''' <summary>
    ''' Adiciona uma string com conteúdo (data parameter) ao ficheiro zip (zip parameter)
    ''' </summary>
    ''' <param name="zip">zip output stream</param>
    ''' <param name="data">string com conteúdo a comprimir</param>
    ''' <param name="filename">nome do ficheiro que ficará dentro do zip</param>
    Public Shared Sub AddFileToZip(zip As ZipOutputStream, data As String, filename As String)
        ' Nothing adds no entry, while an empty string adds an empty one. The caller owns the
        ' stream and must close it.
        If (data Is Nothing) Then
            Exit Sub
        End If

        Dim encoding As New UTF8Encoding
        Dim temp As Byte() = encoding.GetBytes(data)

        Dim strmZipEntryOutputStream As ZipEntry = New ZipEntry(filename)
        strmZipEntryOutputStream.DateTime = DateTime.Now
        zip.PutNextEntry(strmZipEntryOutputStream)

        zip.Write(temp, 0, temp.Length)
        zip.CloseEntry()

    End Sub

End Class

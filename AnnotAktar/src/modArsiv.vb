Imports System.IO
Imports System.IO.Compression
Imports System.Security.Cryptography

''' <summary>
''' The archive functions that frmAktar and modAnnotAktar call: the archives' encryption and the zip
''' work on the decrypted archive.
''' </summary>
Module modArsiv

    ' Encrypted in front of the content, so that DecryptFile can tell an archive from any other file.
    ReadOnly Baslik As Byte() = Text.Encoding.ASCII.GetBytes("AKTAR")

    ''' <summary>
    ''' AES keyed with the SHA-256 hash of MK (modAnnotAktar's; frmAktar declares the same). An
    ''' encrypted file is the random IV followed by the encrypted header and content.
    ''' </summary>
    Private Function Sifre() As Aes
        Dim aesAlg As Aes = Aes.Create()
        aesAlg.Key = SHA256.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(MK))
        Return aesAlg
    End Function

    Function EncryptFile(ByVal strSource As String, ByVal strTarget As String) As Boolean
        Dim data As Byte() = File.ReadAllBytes(strSource)
        Using aesAlg As Aes = Sifre(), output As New FileStream(strTarget, FileMode.Create)
            output.Write(aesAlg.IV, 0, aesAlg.IV.Length)
            Using crypt As New CryptoStream(output, aesAlg.CreateEncryptor(), CryptoStreamMode.Write)
                crypt.Write(Baslik, 0, Baslik.Length)
                crypt.Write(data, 0, data.Length)
            End Using
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Returns False, and writes nothing, when strSource is not an archive encrypted by EncryptFile.
    ''' </summary>
    Function DecryptFile(ByVal strSource As String, ByVal strTarget As String) As Boolean
        Dim data As Byte() = File.ReadAllBytes(strSource)
        Dim plain As Byte()
        If data.Length < 32 OrElse data.Length Mod 16 <> 0 Then Return False
        Try
            Using aesAlg As Aes = Sifre()
                aesAlg.IV = data.Take(16).ToArray()
                plain = aesAlg.CreateDecryptor().TransformFinalBlock(data, 16, data.Length - 16)
            End Using
        Catch ex As CryptographicException
            Return False
        End Try
        If Not plain.Take(Baslik.Length).SequenceEqual(Baslik) Then Return False
        File.WriteAllBytes(strTarget, plain.Skip(Baslik.Length).ToArray())
        Return True
    End Function

    ''' <summary>
    ''' Extracts the entries that match any of the vbCr-separated patterns into strFolder, under their
    ''' file names. Returns False when the file is not a zip archive.
    ''' </summary>
    Function UnZipFile(ByVal strPatterns As String, ByVal strZipFile As String, ByVal strFolder As String) As Boolean
        Dim aPatterns As String() = strPatterns.Split(ControlChars.Cr)
        Try
            Using zip As New ZipArchive(File.OpenRead(strZipFile), ZipArchiveMode.Read)
                For Each entry As ZipArchiveEntry In zip.Entries
                    If aPatterns.Any(Function(p) Eslesir(entry.Name, p)) Then
                        Using source As Stream = entry.Open(), target As Stream = File.Create(Path.Combine(strFolder, entry.Name))
                            source.CopyTo(target)
                        End Using
                    End If
                Next
            End Using
        Catch ex As InvalidDataException
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Adds the vbCrLf-separated files to the existing archive under their file names, replacing
    ''' entries of the same name. The base path and password are empty in every call; System.IO.Compression
    ''' has one compression method (Deflate), which stands for the one asked for.
    ''' </summary>
    Function ZipFile(ByVal strFiles As String, ByVal strZipFile As String, ByVal strBasePath As String, ByVal method As XceedZipLib.xcdCompressionMethod, ByVal strPassword As String) As Boolean
        Using zip As New ZipArchive(New FileStream(strZipFile, FileMode.Open), ZipArchiveMode.Update)
            For Each strFile As String In strFiles.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim strName As String = Path.GetFileName(strFile)
                Dim old As ZipArchiveEntry = zip.GetEntry(strName)
                If old IsNot Nothing Then old.Delete()
                Using source As Stream = File.OpenRead(strFile), target As Stream = zip.CreateEntry(strName).Open()
                    source.CopyTo(target)
                End Using
            Next
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Removes the entries that match the pattern from the archive.
    ''' </summary>
    Sub ZipFileDelete(ByVal strPattern As String, ByVal strZipFile As String, ByVal strBasePath As String, ByVal method As XceedZipLib.xcdCompressionMethod, ByVal strPassword As String)
        Using zip As New ZipArchive(New FileStream(strZipFile, FileMode.Open), ZipArchiveMode.Update)
            For Each entry As ZipArchiveEntry In zip.Entries.Where(Function(e) Eslesir(e.Name, strPattern)).ToList()
                entry.Delete()
            Next
        End Using
    End Sub

    ''' <summary>
    ''' True when the archive was converted already, that is, it holds aktar.txt.
    ''' </summary>
    Function ZipKontrol(ByVal strZipFile As String) As Boolean
        Using zip As New ZipArchive(File.OpenRead(strZipFile), ZipArchiveMode.Read)
            Return zip.GetEntry("aktar.txt") IsNot Nothing
        End Using
    End Function

    ' Wildcard match (* and ?) of an entry name, ignoring case.
    Private Function Eslesir(ByVal strName As String, ByVal strPattern As String) As Boolean
        Return strName.ToLowerInvariant() Like strPattern.ToLowerInvariant()
    End Function

End Module

Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports Drarivan.NotateXpressSdk
Imports PdfSharp.Pdf

''' <summary>
''' Makes the test data as the document system does: a PDF (page 1 upright, page 2 turned by 90
''' degrees), one annotation layer file per page saved by the annotation SDK, each page with an image
''' element, both zipped and encrypted with the project's own EncryptFile; and runs the two programs
''' as their users do.
''' </summary>
Module TestArsivi

    Function ArsivYap(ByVal strFolder As String, ByVal strName As String, ParamArray extraFiles() As String) As String
        Return ArsivYap(strFolder, strName, 2, extraFiles)
    End Function

    ' The second layer file may stand for a later page, the turned last page of the PDF.
    Function ArsivYap(ByVal strFolder As String, ByVal strName As String, ByVal page2No As Integer, ParamArray extraFiles() As String) As String
        Dim work As String = Path.Combine(strFolder, "kaynak")
        Directory.CreateDirectory(work)
        Dim pdf As New PdfDocument()
        For i As Integer = 2 To page2No
            pdf.AddPage()
        Next
        pdf.AddPage().Rotate = 90
        pdf.Save(Path.Combine(work, strName & ".evr"))

        Dim nx As New NotateXpress()
        nx.SetImageMappingDimensions(595, 842)
        Dim page1 As New Layer()
        nx.Layers.Add(page1)
        page1.Elements.Add(Metin("#1", "sayi", New Rectangle(50, 40, 80, 20)))
        page1.Elements.Add(Metin("#2", "Tarih", New Rectangle(50, 70, 80, 20)))
        Dim stamp As New StampTool()
        stamp.Text = "ONAY"
        stamp.UserString = "Paraf"
        stamp.BoundingRectangle = New Rectangle(300, 100, 60, 30)
        page1.Elements.Add(stamp)
        page1.Elements.Add(Resim("imza", New Rectangle(100, 600, 40, 20)))
        nx.Layers.SaveToFile(Path.Combine(work, strName & ".1_nnn"), New SaveOptions())
        nx.Layers.Clear()
        nx.SetImageMappingDimensions(842, 595)
        Dim page2 As New Layer()
        nx.Layers.Add(page2)
        page2.Elements.Add(Metin("Konu metni", "konu", New Rectangle(100, 50, 200, 30)))
        page2.Elements.Add(Resim("paraf", New Rectangle(400, 300, 30, 10)))
        nx.Layers.SaveToFile(Path.Combine(work, strName & "." & page2No & "_nnn"), New SaveOptions())

        Dim zip As String = Path.Combine(work, strName & ".zip")
        Using archive As New ZipArchive(File.Create(zip), ZipArchiveMode.Create)
            For Each f As String In {strName & ".evr", strName & ".1_nnn", strName & "." & page2No & "_nnn"}.Select(Function(n) Path.Combine(work, n)).Concat(extraFiles)
                archive.CreateEntryFromFile(f, Path.GetFileName(f))
            Next
        End Using
        Dim dat As String = Path.Combine(strFolder, strName & ".dat")
        EncryptFile(zip, dat)
        Return dat
    End Function

    Private Function Metin(ByVal text As String, ByVal kind As String, ByVal rect As Rectangle) As TextTool
        Dim t As New TextTool()
        t.Text = text
        t.UserString = kind
        t.TextFont = New Font("Arial", 12)
        t.TextColor = Color.Blue
        t.BoundingRectangle = rect
        Return t
    End Function

    ' An image element of the rectangle's size, white its transparent colour.
    Private Function Resim(ByVal kind As String, ByVal rect As Rectangle) As ImageTool
        Dim image As New ImageTool()
        image.DibHandle = Dib(rect.Width, rect.Height)
        image.TransparentColor = Color.White
        image.UserString = kind
        image.BoundingRectangle = rect
        Return image
    End Function

    ' A packed 24-bit DIB: white, with a black bar through the middle.
    Private Function Dib(ByVal width As Integer, ByVal height As Integer) As IntPtr
        Dim stride As Integer = ((width * 3 + 3) \ 4) * 4
        Dim bytes(40 + stride * height - 1) As Byte
        BitConverter.GetBytes(40).CopyTo(bytes, 0)
        BitConverter.GetBytes(width).CopyTo(bytes, 4)
        BitConverter.GetBytes(height).CopyTo(bytes, 8)
        BitConverter.GetBytes(1S).CopyTo(bytes, 12)
        BitConverter.GetBytes(24S).CopyTo(bytes, 14)
        For y As Integer = 0 To height - 1
            For x As Integer = 0 To width * 3 - 1
                bytes(40 + y * stride + x) = If(y = height \ 2, CByte(0), CByte(255))
            Next
        Next
        Dim p As IntPtr = Marshal.AllocHGlobal(bytes.Length)
        Marshal.Copy(bytes, 0, p, bytes.Length)
        Return p
    End Function

    ' The decrypted archive's entries by name.
    Function Icerik(ByVal strDat As String) As Dictionary(Of String, Byte())
        Dim zip As String = strDat & ".zip"
        Assert.True(DecryptFile(strDat, zip))
        Using archive As New ZipArchive(File.OpenRead(zip))
            Return archive.Entries.ToDictionary(Function(e) e.Name, Function(e) Oku(e))
        End Using
    End Function

    Private Function Oku(ByVal entry As ZipArchiveEntry) As Byte()
        Using s As Stream = entry.Open(), m As New MemoryStream()
            s.CopyTo(m)
            Return m.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Starts AnnotAktar.exe or frmAktar.exe (under Mono through mono) and waits for it to end. With
    ''' a file to wait for, the program is stopped once that file has been written.
    ''' </summary>
    Function Calistir(ByVal strProgram As String, ByVal strWaitFor As String, ParamArray args() As String) As Integer
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strProgram)
        If strProgram = "frmAktar.exe" Then exe = exe.Replace(Path.Combine("tests", "bin"), Path.Combine("frmAktar", "bin"))
        Dim line As String = String.Join(" ", args.Select(Function(a) """" & a & """"))
        Dim psi As New ProcessStartInfo(exe, line)
        If Type.GetType("Mono.Runtime") IsNot Nothing Then psi = New ProcessStartInfo("mono", """" & exe & """ " & line)
        psi.UseShellExecute = False
        Using p As Process = Process.Start(psi)
            If strWaitFor Is Nothing Then
                Assert.True(p.WaitForExit(120000))
                Return p.ExitCode
            End If
            Dim until As Date = Now.AddMinutes(2)
            Do Until File.Exists(strWaitFor) OrElse p.HasExited OrElse Now > until
                Threading.Thread.Sleep(200)
            Loop
            Threading.Thread.Sleep(500)
            If Not p.HasExited Then p.Kill()
            Return 0
        End Using
    End Function

End Module

Imports System.Drawing.Imaging
Imports System.Xml.Linq
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

' WinForms and GDI+ under Mono are not safe to drive from several test threads at once.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs AnnotAktar.exe and frmAktar.exe as child processes through Calistir on encrypted archives
''' made by ArsivYap. It then decrypts the result with Icerik and checks the entry names, the layer
''' XML, the GIFs and the annotations that PdfSharp reads back from the PDF. Each test instance
''' works in a folder of its own, which Dispose deletes with everything in it. Tests that pass Log
''' as the file to wait for get no exit code back, because Calistir stops the program once that file
''' exists.
''' </summary>
Public Class AnnotAktarTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test gets a fresh folder; the "N" format
    ''' gives the GUID as 32 hex digits without hyphens.
    ''' </summary>
    Private ReadOnly Klasor As String = Path.Combine(Path.GetTempPath(), "aktar" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Temp As String = Path.Combine(Klasor, "tmp")
    ''' <summary>
    ''' Passed to Calistir for frmAktar runs, which ends the program once this file has been
    ''' written.
    ''' </summary>
    Private ReadOnly Log As String = Path.Combine(Temp, "log.txt")

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(Klasor) Then Directory.Delete(Klasor, True)
    End Sub

    ''' <summary>
    ''' Keeps the page's annotation order, so the tests can pick annotations by index.
    ''' </summary>
    Private Shared Function Annots(ByVal page As PdfPage) As List(Of PdfDictionary)
        Return page.Annotations.Cast(Of PdfDictionary)().ToList()
    End Function

    ''' <summary>
    ''' Joins the four corners with each double's default text, so whole values read as plain
    ''' integers, e.g. "300 707 365 742".
    ''' </summary>
    Private Shared Function Rect(ByVal annot As PdfDictionary) As String
        Dim r As PdfRectangle = annot.Elements.GetRectangle("/Rect")
        Return String.Join(" ", New Double() {r.X1, r.Y1, r.X2, r.Y2})
    End Function

    ' Each page's XML names a GIF of its own, which holds that page's image.
    Private Shared Sub GifOfEachPage(ByVal files As Dictionary(Of String, Byte()), ByVal strName As String)
        Dim sizes As Size() = {New Size(40, 20), New Size(30, 10)}
        For pg As Integer = 1 To 2
            ' The image element is the last one added to each page in ArsivYap, so the last Annot
            ' holds the GIF name; the expected sizes 40x20 and 30x10 are those image rectangles.
            Dim gif As String = XElement.Load(New MemoryStream(files(strName & "_" & pg & ".xml"))).Elements("Annot").Last().Element("FileName").Value
            Assert.Equal(strName & "_" & pg & "_1.gif", gif)
            Using b As New Bitmap(New MemoryStream(files(gif)))
                Assert.Equal(ImageFormat.Gif.Guid, b.RawFormat.Guid)
                Assert.Equal(sizes(pg - 1), b.Size)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub AnnotAktar_ConvertsTheArchiveInPlace()
        Dim dat As String = ArsivYap(Klasor, "evrak")

        ' Exit code 1 means the archive was converted; the last two arguments are the values put
        ' in for Sayi and Tarih.
        Assert.Equal(1, Calistir("AnnotAktar.exe", Nothing, dat, Temp, "2026/45", "15.12.2026"))

        Dim files As Dictionary(Of String, Byte()) = Icerik(dat)
        ' Ordinal order puts "evrak.evr" first, since '.' (0x2E) sorts before '_' (0x5F); unlike
        ' frmAktar's output, there are no layer files and no aktar.txt.
        Assert.Equal({"evrak.evr", "evrak_1.xml", "evrak_1_1.gif", "evrak_2.xml", "evrak_2_1.gif"}, files.Keys.OrderBy(Function(k) k, StringComparer.Ordinal))
        Dim xml As XElement = XElement.Load(New MemoryStream(files("evrak_1.xml")))
        Assert.Equal({"595", "842"}, {xml.Attribute("PageWidth").Value, xml.Attribute("PageHeight").Value})
        Assert.Equal({"TextTool", "TextTool", "StampTool", "ImageTool"}, xml.Elements("Annot").Select(Function(a) a.Element("Type").Value))
        Dim sayi As XElement = xml.Elements("Annot").First()
        Assert.Equal({"#1", "sayi", "{X=50,Y=40,Width=80,Height=20}"}, {sayi.Element("Text").Value, sayi.Element("UserString").Value, sayi.Element("BoundingRectangle").Value})
        GifOfEachPage(files, "evrak")

        Dim pdf As PdfDocument = PdfReader.Open(New MemoryStream(files("evrak.evr")), PdfDocumentOpenMode.Import)
        Dim page1 As List(Of PdfDictionary) = Annots(pdf.Pages(0))
        ' Sayi and Tarih replace the "#" texts; the author letters give the kind.
        Assert.Equal({"/FreeText s 2026/45", "/FreeText t 15.12.2026", "/FreeText r ONAY", "/Stamp i "}, page1.Select(Function(a) a.Elements.GetName("/Subtype") & " " & a.Elements.GetString("/T") & " " & a.Elements.GetString("/Contents")))
        ' Display rectangles from the page's top-left; the text box is as wide as its text plus 10.
        Dim sayiRect As PdfRectangle = page1(0).Elements.GetRectangle("/Rect")
        ' The rectangle is flipped against the page height: 842 - 40 - 20 = 782 at the bottom and
        ' 842 - 40 = 802 at the top.
        Assert.Equal({50.0, 782, 802}, {sayiRect.X1, sayiRect.Y1, sayiRect.Y2})
        Assert.InRange(sayiRect.Width, 11, 80)
        ' The stamp's top is 842 - 100 = 742; its box is 65x35, while the layer holds 60x30.
        Assert.Equal("300 707 365 742", Rect(page1(2)))
        ' The image keeps its 40x20 size: its top is 842 - 600 = 242 and its bottom 242 - 20 =
        ' 222.
        Assert.Equal("100 222 140 242", Rect(page1(3)))
        ' Page 2 is turned by 90 degrees: its display rectangle maps onto the unturned page.
        Dim konu As PdfDictionary = Annots(pdf.Pages(1)).First()
        Assert.Equal({"o", "Konu metni", "90"}, {konu.Elements.GetString("/T"), konu.Elements.GetString("/Contents"), CStr(konu.Elements.GetInteger("/Rotate"))})
        ' X and Y trade places: the display Y of 50 becomes X1 and the display X of 100 becomes
        ' Y1.
        Assert.Equal("50 100 85 305", Rect(konu))
    End Sub

    ' Layer files of pages 10 and on are converted as well.
    <Fact>
    Public Sub BothProgramsConvertPagesFromTenOn()
        ' With 10, the PDF has ten pages, and the second layer file belongs to page 10, the turned
        ' last page.
        Dim dat As String = ArsivYap(Klasor, "uzun", 10)
        Assert.Equal(1, Calistir("AnnotAktar.exe", Nothing, dat, Temp, "1", "2"))
        ' Ordinal order puts "uzun_1.xml" before "uzun_10.xml" ('.' before '0') and
        ' "uzun_10_1.gif" before "uzun_1_1.gif" ('0' before '_').
        Assert.Equal({"uzun.evr", "uzun_1.xml", "uzun_10.xml", "uzun_10_1.gif", "uzun_1_1.gif"}, Icerik(dat).Keys.OrderBy(Function(k) k, StringComparer.Ordinal))

        ' A folder of its own, so that this archive and its work files do not overwrite those of
        ' the first run.
        dat = ArsivYap(Path.Combine(Klasor, "tek"), "uzun", 10)
        Calistir("frmAktar.exe", Log, dat, Temp, "annotone", "silent")
        Dim pdf As PdfDocument = PdfReader.Open(New MemoryStream(Icerik(dat)("uzun.evr")), PdfDocumentOpenMode.Import)
        ' Pages(9) is page 10; its text and image annotations show that frmAktar read the layer
        ' file of page 10.
        Assert.Equal("/FreeText /Stamp", String.Join(" ", Annots(pdf.Pages(9)).Select(Function(a) a.Elements.GetName("/Subtype"))))
    End Sub

    <Fact>
    Public Sub AnnotAktar_ReturnsZeroForWhatItCannotConvert()
        Dim dat As String = Path.Combine(Klasor, "duz.dat")
        Directory.CreateDirectory(Klasor)
        ' Fourteen bytes of text: fewer than the 32 that DecryptFile needs, so it returns False at
        ' once.
        File.WriteAllText(dat, "not an archive")

        ' A file that is not an encrypted archive is left as it is, without an error file.
        Assert.False(DecryptFile(dat, dat & ".tmp"))
        Assert.Equal(0, Calistir("AnnotAktar.exe", Nothing, dat, Temp, "1", "2"))
        Assert.Equal("not an archive", File.ReadAllText(dat))
        Assert.False(File.Exists(Path.Combine(Temp, "duz.err")))
        ' A failure is written to <name>.err in the temp folder.
        Assert.Equal(0, Calistir("AnnotAktar.exe", Nothing, Path.Combine(Klasor, "yok.dat"), Temp, "1", "2"))
        Assert.Contains("FileNotFoundException", File.ReadAllText(Path.Combine(Temp, "yok.err")))
    End Sub

    <Fact>
    Public Sub frmAktar_ConvertsEveryArchiveBelowTheFolderNotYetConverted()
        Dim folder As String = Path.Combine(Klasor, "arsiv")
        ' The unconverted archive lies in a subfolder, which shows that frmAktar also looks below
        ' the folder it is given.
        Dim dat As String = ArsivYap(Path.Combine(folder, "alt"), "yeni")
        Dim marker As String = Path.Combine(Klasor, "aktar.txt")
        File.WriteAllText(marker, "")
        ' The extra aktar.txt entry is what ZipKontrol looks for, so this archive counts as
        ' converted already.
        Dim converted As String = ArsivYap(folder, "eski", marker)
        Dim before As Byte() = File.ReadAllBytes(converted)

        Calistir("frmAktar.exe", Log, folder, Temp, "annot", "silent")

        ' An empty log means that neither archive gave an error.
        Assert.Equal("", File.ReadAllText(Log))
        Assert.Equal(before, File.ReadAllBytes(converted))
        Dim files As Dictionary(Of String, Byte()) = Icerik(dat)
        ' frmAktar keeps the layer files and adds aktar.txt as the converted marker.
        Assert.Equal({"aktar.txt", "yeni.1_nnn", "yeni.2_nnn", "yeni.evr", "yeni_1.xml", "yeni_1_1.gif", "yeni_2.xml", "yeni_2_1.gif"}, files.Keys.OrderBy(Function(k) k, StringComparer.Ordinal))
        Dim konu As XElement = XElement.Load(New MemoryStream(files("yeni_2.xml"))).Element("Annot")
        Assert.Equal({"TextTool", "Konu metni", "konu", "{X=100,Y=50,Width=200,Height=30}"}, {"Type", "Text", "UserString", "BoundingRectangle"}.Select(Function(n) konu.Element(n).Value))
    End Sub

    <Fact>
    Public Sub frmAktar_ConvertsOneArchive()
        Dim dat As String = ArsivYap(Klasor, "tek")

        Calistir("frmAktar.exe", Log, dat, Temp, "annotone", "silent")

        Dim files As Dictionary(Of String, Byte()) = Icerik(dat)
        Assert.Equal({"aktar.txt", "tek.1_nnn", "tek.2_nnn", "tek.evr", "tek_1.xml", "tek_1_1.gif", "tek_2.xml", "tek_2_1.gif"}, files.Keys.OrderBy(Function(k) k, StringComparer.Ordinal))
        GifOfEachPage(files, "tek")
        ' The archive's PDF is the one that carries the texts and images (stamps are left out).
        Dim pdf As PdfDocument = PdfReader.Open(New MemoryStream(files("tek.evr")), PdfDocumentOpenMode.Import)
        ' Page 1 has four elements and page 2 has two, so the two /Stamp entries can only come
        ' from the image elements.
        Assert.Equal({"/FreeText /FreeText /Stamp", "/FreeText /Stamp"}, pdf.Pages.Cast(Of PdfPage)().Select(Function(p) String.Join(" ", Annots(p).Select(Function(a) a.Elements.GetName("/Subtype")))))
    End Sub

    <Fact>
    Public Sub frmAktar_TurnsPngSignaturesIntoTransparentGifs()
        Dim ima As String = Path.Combine(Klasor, "imzalar", "alt", "imza.ima")
        Directory.CreateDirectory(Path.GetDirectoryName(ima))
        Dim png As String = Path.Combine(Klasor, "imza.png")
        Using b As New Bitmap(20, 10), g As Graphics = Graphics.FromImage(b)
            g.Clear(Color.White)
            ' The black bar covers rows 4 and 5, so pixel (5,5) lies inside it and pixel (0,0) is
            ' white.
            g.FillRectangle(Brushes.Black, 2, 4, 16, 2)
            b.Save(png, ImageFormat.Png)
        End Using
        EncryptFile(png, ima)
        ' A signature that is not a PNG is left as it is.
        Dim bmp As String = Path.Combine(Klasor, "imza.bmp")
        Using b As New Bitmap(4, 4)
            b.Save(bmp, ImageFormat.Bmp)
        End Using
        EncryptFile(bmp, Path.Combine(Klasor, "imzalar", "bmp.ima"))

        Calistir("frmAktar.exe", Log, Path.Combine(Klasor, "imzalar"), Temp, "imza", "silent")

        Assert.True(File.Exists(ima & ".sak"))
        ' A file that is not a PNG gets no .sak copy beside it.
        Assert.False(File.Exists(Path.Combine(Klasor, "imzalar", "bmp.ima.sak")))
        ' Overwrites imza.png with the decrypted, converted signature.
        Assert.True(DecryptFile(ima, png))
        Using gif As New Bitmap(New MemoryStream(File.ReadAllBytes(png)))
            Assert.Equal(ImageFormat.Gif.Guid, gif.RawFormat.Guid)
            ' White became transparent (alpha 0), and the black bar stays opaque (alpha 255).
            Assert.Equal({0, 255}, {gif.GetPixel(0, 0).A, gif.GetPixel(5, 5).A})
        End Using
    End Sub

    <Fact>
    Public Sub frmAktar_ClosesWithoutArguments()
        ' Calistir fails the test unless the program ends by itself. Its exit code is not checked:
        ' the code sets none, and Mono now and then reports 1 for a form closed during Load.
        Calistir("frmAktar.exe", Nothing)
    End Sub

End Class

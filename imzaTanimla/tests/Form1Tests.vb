Imports System.Diagnostics
Imports System.IO
Imports Xunit

' WinForms and GDI+ under Mono are not safe to drive from several test threads at once.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

Public Class Form1Tests

    <Theory>
    <InlineData("Imza", 144, 48)>
    <InlineData("Paraf", 72, 24)>
    Public Sub SecimYuksekligeOlceklenir(kip As String, genislik As Integer, yukseklik As Integer)
        Using f As imzaTanimla.Form1 = FormuAc(kip, "out.png", "Deneme")
            Assert.Equal("Kullanıcı İmza ve Paraf Tanımlanması - Deneme", f.Text)
            Assert.Equal(100, Uye(f, "cboZoom").SelectedItem)
            Dim imza As Object = Sec(f)
            Assert.Equal(New Size(genislik, yukseklik), New Size(imza.Width, imza.Height))
            Assert.True(Uye(f, "btnKaydet").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub YuzdeIleOlceklenirVeGeriAlinir()
        Using f As imzaTanimla.Form1 = FormuAc("Imza", "out.png", "Deneme")
            Sec(f)
            Uye(f, "optEl").Checked = True
            Uye(f, "txtYuzde").Text = "50"
            Isle(f, "btnUygula_Click", EventArgs.Empty)
            Dim imza As Object = Uye(f, "imgImza").Image
            Assert.Equal(New Size(150, 50), New Size(imza.Width, imza.Height))
            Isle(f, "btnGeri_Click", EventArgs.Empty)
            imza = Uye(f, "imgImza").Image
            Assert.Equal(New Size(300, 100), New Size(imza.Width, imza.Height))
            ' Back to automatic, the selection is scaled again.
            Uye(f, "optOtomatik").Checked = True
            Assert.Equal(New Size(144, 48), New Size(imza.Width, imza.Height))
        End Using
    End Sub

    ' In percentage mode a new selection stays as drawn until a percentage is applied; text that
    ' is no number is passed over, and a thin selection keeps at least one pixel.
    <Fact>
    Public Sub YuzdeKipindeSecimCizildigiGibiKalir()
        Using f As imzaTanimla.Form1 = FormuAc("Imza", "out.png", "Deneme")
            Uye(f, "optEl").Checked = True
            Dim imza As Object = Sec(f)
            Assert.Equal(New Size(300, 100), New Size(imza.Width, imza.Height))
            For Each yuzde As String In {"", "abc"}
                Uye(f, "txtYuzde").Text = yuzde
                Isle(f, "btnUygula_Click", EventArgs.Empty)
            Next
            Assert.Equal(New Size(300, 100), New Size(imza.Width, imza.Height))
            imza = Sec(f, 10, 10, 10, 310)
            Uye(f, "txtYuzde").Text = "25"
            Isle(f, "btnUygula_Click", EventArgs.Empty)
            Assert.Equal(New Size(1, 75), New Size(imza.Width, imza.Height))
        End Using
    End Sub

    ' A purely vertical drag still gives a signature 48 px high; a drag beside the image selects
    ' nothing and keeps the last selection.
    <Fact>
    Public Sub InceVeResimDisiSecimCokertmez()
        Using f As imzaTanimla.Form1 = FormuAc("Imza", "out.png", "Deneme")
            Dim imza As Object = Sec(f, 10, 10, 10, 310)
            Assert.Equal(New Size(1, 48), New Size(imza.Width, imza.Height))
            Assert.Same(imza, Sec(f, 620, 10, 700, 100))
        End Using
    End Sub

    <Fact>
    Public Sub UcArgumanYoksaFormKapanir()
        Dim f As imzaTanimla.Form1 = FormuAc("Imza", "out.png")
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub KaydetSaydamPngYazarVeBirIleCikar()
        Dim cikti As String = Path.Combine(Path.GetTempPath(), "imzaTanimla_cikti.png")
        File.Delete(cikti)
        Dim bilgi As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "imzaTanimla.Tests.exe") & """ """ & cikti & """")
        bilgi.UseShellExecute = False
        Using p As Process = Process.Start(bilgi)
            Assert.True(p.WaitForExit(60000))
            Assert.Equal(1, p.ExitCode)
        End Using
        Using png As New Bitmap(cikti)
            Assert.Equal(New Size(144, 48), png.Size)
            Assert.Equal(0, png.GetPixel(0, 0).A)
            Assert.Equal(Color.FromArgb(255, 0, 0, 0).ToArgb(), png.GetPixel(72, 24).ToArgb())
        End Using
    End Sub
End Class

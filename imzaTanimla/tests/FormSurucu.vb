Imports System.Collections.ObjectModel
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection
Imports Drarivan.ImagXpressSdk
Imports Microsoft.VisualBasic.ApplicationServices

' Drives Form1 as a user would, through its own event handlers. Also the entry point of the
' child process in which Form1Tests lets Kaydet end the program.
Module FormSurucu

    Private Const Tum As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance

    ' Gives My.Application the command line, as My.Application.Run does, and shows Form1.
    Function FormuAc(ParamArray args() As String) As imzaTanimla.Form1
        Dim app As Object = GetType(imzaTanimla.Form1).Assembly.GetType("imzaTanimla.My.MyProject") _
            .GetProperty("Application", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        GetType(ConsoleApplicationBase).GetProperty("InternalCommandLine", Tum).SetValue(app, New ReadOnlyCollection(Of String)(args))
        Dim f As New imzaTanimla.Form1()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ' Opens a 600x400 white image with a black block at (100,40)-(250,90) and drags at zoom 100,
    ' by default from (10,10) to (310,110): a 300x100 selection.
    Function Sec(f As imzaTanimla.Form1, Optional x1 As Integer = 10, Optional y1 As Integer = 10,
                 Optional x2 As Integer = 310, Optional y2 As Integer = 110) As Object
        Dim resim As String = Path.Combine(Path.GetTempPath(), "imzaTanimla_kaynak.png")
        Using bmp As New Bitmap(600, 400), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            g.FillRectangle(Brushes.Black, 100, 40, 150, 50)
            bmp.Save(resim, ImageFormat.Png)
        End Using
        Dim view As Object = Uye(f, "imageXView1")
        view.Image = ImageX.FromFile(Uye(f, "imagXpress1"), resim)
        Isle(f, "imageXView1_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, x1, y1, 0))
        Isle(f, "imageXView1_MouseMove", New MouseEventArgs(MouseButtons.Left, 0, x2, y2, 0))
        Isle(f, "imageXView1_MouseUp", New MouseEventArgs(MouseButtons.Left, 1, x2, y2, 0))
        Return Uye(f, "imgImza").Image
    End Function

    Function Uye(f As imzaTanimla.Form1, ad As String) As Object
        Return GetType(imzaTanimla.Form1).GetProperty(ad, Tum).GetValue(f)
    End Function

    Sub Isle(f As imzaTanimla.Form1, ad As String, e As EventArgs)
        GetType(imzaTanimla.Form1).GetMethod(ad, Tum).Invoke(f, {f, e})
    End Sub

    ' imzaTanimla.Tests.exe <out.png>: selects, then presses Kaydet, which ends the process.
    Sub Main(args() As String)
        Dim f As imzaTanimla.Form1 = FormuAc("Imza", args(0), "Deneme")
        Sec(f)
        Isle(f, "btnKaydet_Click", EventArgs.Empty)
    End Sub
End Module

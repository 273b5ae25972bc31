' A command-line batch converter for encrypted document archives and signature images. The Load
' handler reads its arguments, then either walks a folder for .dat archives or walks it for .ima
' images. Each .dat file is decrypted and unpacked into the work folder. Its per-page annotation
' files are loaded through the annotation control, written out as XML files and added as
' annotations to the archive's PDF (.evr), and everything is zipped and encrypted back over the
' original. Each .ima file is decrypted and, if it is a PNG, re-saved as GIF and encrypted back.
' All steps share tmpPath, which is wiped before every file, and topSay, which counts handled
' files across the whole run.
Imports System.Collections.ObjectModel
Imports XceedZipLib
Partial Public Class frmAktar
    Const MK As String = "EnumerateSections sNames(), lCount, vbLightPurple = &HFF80FF, vbLightCyan = &HFFFF80 Set oItem = frmServer.lvHistory.ListItems.Add(, , Now())"
    ''' <summary>
    ''' The work folder, taken from the second argument with a backslash appended. Every temporary
    ''' file name is built by plain concatenation onto it, so that trailing separator is required.
    ''' </summary>
    Private tmpPath As String
    ''' <summary>
    ''' A running total of handled files, shown in lblSay. It is never reset, so it counts across
    ''' every file and folder in one run.
    ''' </summary>
    Private topSay As Integer

    ''' <summary>
    ''' Argument 0 is the start path, 1 is the work folder, 2 is the mode (default "annot") and 3
    ''' may be "silent". With no arguments at all, the form closes at once.
    ''' </summary>
    Private Sub frmAktar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sArgs As ReadOnlyCollection(Of String) = My.Application.CommandLineArgs

        ' Licence settings are applied to the imaging component before any image is loaded or
        ' saved further down.
        Me.imagXpress1.Licensing.SetSolutionName("YourSolutionName")
        Me.imagXpress1.Licensing.SetSolutionKey(123456789, 123456789, 123456789, 123456789)
        Me.imagXpress1.Licensing.SetOEMLicenseKey("YOUR_OEM_LICENSE_KEY")

        If sArgs.Count > 0 Then
            ' The form is shown before the work starts. The whole batch then runs synchronously on
            ' the UI thread, and the labels update as it goes.
            Me.Show()
            tmpPath = sArgs(1) & "\"
            ' CreateDirectory does nothing when the folder already exists, so repeated runs
            ' against the same work folder are fine.
            IO.Directory.CreateDirectory(tmpPath)
            Label1.Text = sArgs(0)
            Dim sonuclar As String = "annot"
            Dim silent As Boolean = False
            If sArgs.Count > 2 Then
                ' The mode is lowercased, so "ANNOT" behaves like "annot". Any value other than
                ' "annot" or "annotone", for example "imza", falls through to the signature
                ' branch.
                sonuclar = sArgs(2).ToLower
            End If
            If sArgs.Count > 3 Then
                silent = sArgs(3).ToLower = "silent"
            End If

            ' "annot" treats the start path as a folder and scans it recursively. "annotone"
            ' treats the same text as the path of a single .dat file.
            If sonuclar = "annot" Or sonuclar = "annotone" Then
                Me.notateXpress1.Layers.Clear()
                ' The annotation control is bound to the viewer's window before any layers are
                ' loaded. ClientDisconnect after the work releases that binding.
                Me.notateXpress1.ClientWindow = Me.imageXView1.Handle
                Me.imageXView1.AutoResize = Drarivan.ImagXpressSdk.AutoResizeType.BestFit

                If sonuclar = "annot" Then
                    DatAra(Label1.Text)
                Else
                    DatAktar(Label1.Text)
                End If
                Me.notateXpress1.ClientDisconnect()
            Else
                Me.Text = "İmza dosyalarını güncelleme"
                Me.imageXView1.AutoResize = Drarivan.ImagXpressSdk.AutoResizeType.BestFit

                imzaAra(Label1.Text)
            End If
            ' In interactive mode the form stays open only when errors were logged. In silent mode
            ' the log is saved and this code does not close the form.
            If Not silent Then
                MessageBox.Show("İşlem Tamamlandı")
                If txtLog.Text.Length = 0 Then Me.Close()
            Else
                ' This StreamWriter constructor overwrites any existing log.txt in the work folder
                ' rather than appending to it.
                Dim writer As IO.TextWriter = New IO.StreamWriter(tmpPath & "log.txt")
                writer.Write(txtLog.Text)
                writer.Flush()
                writer.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the files directly inside tmpPath, clearing the read-only flag first. Subfolders are
    ''' left alone. A failure on one file is logged and the loop moves on to the next.
    ''' </summary>
    Private Sub tmpTemizle()
        Dim di As New IO.DirectoryInfo(tmpPath)
        For Each fi As IO.FileInfo In di.GetFiles("*.*")
            Try
                If (fi.Attributes And IO.FileAttributes.ReadOnly) <> 0 Then
                    fi.Attributes = fi.Attributes And Not IO.FileAttributes.ReadOnly
                End If
                fi.Delete()
            Catch ex As Exception
                txtLog.AppendText("Dosyanın salt okunur özelliği değiştiremiyor " & fi.FullName)
                txtLog.AppendText("Hata: " & ex.Message)
            End Try
        Next
    End Sub
    Private Sub imzaAra(ByVal startPath As String)
        ' DoEvents lets the wait cursor paint before the long blocking scan starts.
        Cursor = Cursors.WaitCursor
        Application.DoEvents()
        DirSearchImza(startPath)
        Cursor = Cursors.Default
    End Sub
    Private Sub DatAra(ByVal startPath As String)
        Cursor = Cursors.WaitCursor
        Application.DoEvents()
        DirSearch(startPath)
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' GetFiles with AllDirectories collects the whole tree before any file is processed. One
    ''' exception, from the listing or from any DatAktar call, ends the scan of every remaining file
    ''' and is logged once.
    ''' </summary>
    Sub DirSearch(ByVal sDir As String)
        Try
            For Each d As String In IO.Directory.GetFiles(sDir, "*.dat", IO.SearchOption.AllDirectories)
                lblAktifDosya.Text = d
                DatAktar(d)
            Next
        Catch excpt As Exception
            txtLog.AppendText(excpt.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Recurses by hand, one folder level per call. Because each level has its own Try, an error
    ''' inside a subfolder stops only that subfolder and the caller continues with its siblings. An
    ''' error on a file at this level skips this level's remaining files and subfolders.
    ''' </summary>
    Sub DirSearchImza(ByVal sDir As String)
        Try
            For Each s As String In IO.Directory.GetFiles(sDir, "*.ima")
                lblAktifDosya.Text = s
                ImzaAktar(s)
            Next
            For Each d As String In IO.Directory.GetDirectories(sDir)
                DirSearchImza(d)
            Next
        Catch excpt As Exception
            txtLog.AppendText(excpt.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Decrypts to &lt;work&gt;\&lt;name&gt;.tmp and loads it. Only PNG images are rewritten; other
    ''' formats are loaded, disposed and counted. The counter rises whenever decryption succeeds.
    ''' </summary>
    Private Sub ImzaAktar(ByVal strFName As String)
        tmpTemizle()
        Dim Fname As String = IO.Path.GetFileNameWithoutExtension(strFName)
        Dim strOut As String = tmpPath & Fname
        If DecryptFile(strFName, strOut & ".tmp") Then
            Me.imageXView1.Image = Drarivan.ImagXpressSdk.ImageX.FromFile(Me.imagXpress1, strOut & ".tmp")

            If Me.imageXView1.Image.Format = Drarivan.ImagXpressSdk.ImageXFormat.Png Then
                Dim OpGif As New Drarivan.ImagXpressSdk.SaveOptions
                OpGif.Format = Drarivan.ImagXpressSdk.ImageXFormat.Gif
                Dim bim As Bitmap = Me.imageXView1.Image.ToBitmap(False)
                ' The top-left pixel chooses the transparent colour. For example, a white pixel at
                ' (0,0) makes every white pixel in the GIF transparent.
                OpGif.Gif.TransparencyColor = bim.GetPixel(0, 0)
                OpGif.Gif.TransparencyMatch = Drarivan.ImagXpressSdk.TransparencyMatch.SpecificColor
                Me.imageXView1.Image.Save(strOut & ".tmp", OpGif)
                ' The original is renamed first, so that EncryptFile writes a new file at the
                ' original path, with the .sak copy beside it. File.Move throws if that .sak name
                ' already exists, and DirSearchImza's catch then ends this folder's loop.
                IO.File.Move(strFName, strFName & ".sak")
                EncryptFile(strOut & ".tmp", strFName)
                bim.Dispose()
            End If
            Me.imageXView1.Image.Dispose()
            topSay += 1
            lblSay.Text = topSay
        End If
    End Sub
    ''' <summary>
    ''' Each step here gates the next: decrypt, the ZipKontrol check, unzip, then per-page
    ''' annotation export, PDF save, zip, encrypt and swap. When any gate fails, the original .dat
    ''' file is left untouched.
    ''' </summary>
    Private Sub DatAktar(ByVal strFName As String)
        tmpTemizle()

        Dim Aktar As String = ""
        Dim Fname As String = IO.Path.GetFileNameWithoutExtension(strFName)
        Dim strOut As String = tmpPath & Fname
        If DecryptFile(strFName, strOut & ".tmp") Then
            ' Processing continues only when ZipKontrol returns False for the decrypted file.
            If Not ZipKontrol(strOut & ".tmp") Then
                ' Two patterns separated by vbCr are extracted into tmpPath: the page annotation
                ' files ending in _nnn and the .evr file.
                If UnZipFile("*.*_nnn" & vbCr & "*.evr", strOut & ".tmp", tmpPath) Then
                    Dim doc As New O2S.Components.PDFView4NET.PDFDocument()
                    doc.SerialNumber = "YOUR_PDFVIEW4NET_SERIAL"
                    ' The PDF is expected under the same base name as the .dat file, for example
                    ' doc.dat gives doc.evr.
                    doc.Load(tmpPath & Fname & ".evr")
                    ' Aktar becomes a newline-separated list of files for ZipFile. Each produced
                    ' file is prepended, so aktar.txt from the application folder always ends the
                    ' list.
                    Aktar = Application.StartupPath & "\aktar.txt"
                    Dim di As New IO.DirectoryInfo(tmpPath)
                    Dim settings As New System.Xml.XmlWriterSettings()
                    settings.Indent = True
                    For Each fi As IO.FileInfo In di.GetFiles(Fname & ".*_nnn")
                        Dim adId As Integer = 0
                        ' The page number is taken from the extension. For example, doc.3_nnn
                        ' gives ".3_nnn", then "3_nnn", then "3", so adId is 3 and page index 2 is
                        ' used below. A non-numeric extension makes CInt throw, which leaves
                        ' DatAktar.
                        adId = CInt(fi.Extension.ToLower.Substring(1).Replace("_nnn", ""))
                        ' Write the new annotation xml file(s)
                        Dim newxmlfile As String = tmpPath & IO.Path.GetFileNameWithoutExtension(fi.FullName) & "_" & adId & ".xml"
                        Using writeXml As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(newxmlfile, settings)
                            writeXml.WriteStartDocument()
                            ' The page's visible size is truncated to integers. It sets the
                            ' control's mapping size, so loaded coordinates relate to this page,
                            ' and it is written as attributes on the root Annots element.
                            Dim pWidth As Integer = CInt(doc.Pages(adId - 1).VisibleWidth)
                            Dim pHeight As Integer = CInt(doc.Pages(adId - 1).VisibleHeight)
                            Me.notateXpress1.SetImageMappingDimensions(pWidth, pHeight)
                            writeXml.WriteStartElement("Annots")
                            writeXml.WriteAttributeString("PageWidth", pWidth)
                            writeXml.WriteAttributeString("PageHeight", pHeight)
                            Dim opts As New Drarivan.NotateXpressSdk.LoadOptions
                            opts.PreserveWangLayers = False
                            opts.UnicodeMode = True
                            opts.AnnType = Drarivan.NotateXpressSdk.AnnotationType.NotateXpress
                            ' The layers are cleared before each load so that elements from the
                            ' previous page file are not exported again.
                            Me.notateXpress1.Layers.Clear()
                            Me.notateXpress1.Layers.FromFile(fi.FullName, opts)
                            Me.notateXpress1.GetImageMappingDimensions(pWidth, pHeight)
                            opts = Nothing
                            ' maxid restarts at 0 for each annotation file, so the GIF names carry
                            ' the page as the XML's do: doc_3_1.gif for the first image on page 3.
                            Dim maxid = 0
                            ' Elements are dispatched on their runtime type name, and their
                            ' properties are read by reflection, so one Element variable serves
                            ' all three tool types. Any other element type is skipped and produces
                            ' neither XML nor a PDF annotation.
                            For Each lyr As Drarivan.NotateXpressSdk.Layer In Me.notateXpress1.Layers
                                For Each elem As Drarivan.NotateXpressSdk.Element In lyr.Elements
                                    Select Case elem.GetType.FullName
                                        Case "Drarivan.NotateXpressSdk.TextTool"
                                            writeXml.WriteStartElement("Annot")
                                            writeXml.WriteElementString("Type", "TextTool")
                                            Dim txt, uStr As String
                                            ' GetValue returns Object. Assigning it to String,
                                            ' Font, Color or Rectangle relies on VB's late-bound
                                            ' conversion.
                                            txt = elem.GetType.GetProperty("Text").GetValue(elem, Nothing)
                                            writeXml.WriteElementString("Text", txt)
                                            writeXml.WriteElementString("TextJustification", CType(elem.GetType.GetProperty("TextJustification").GetValue(elem, Nothing), Drarivan.NotateXpressSdk.TextJustification).ToString)
                                            Dim f As Font = elem.GetType.GetProperty("TextFont").GetValue(elem, Nothing)
                                            writeXml.WriteElementString("TextFont", f.ToString)
                                            Dim tColor As Color = elem.GetType.GetProperty("TextColor").GetValue(elem, Nothing)
                                            writeXml.WriteElementString("TextColor", tColor.ToString)
                                            uStr = elem.GetType.GetProperty("UserString").GetValue(elem, Nothing)
                                            writeXml.WriteElementString("UserString", uStr)
                                            writeXml.WriteElementString("UserLong", elem.GetType.GetProperty("UserLong").GetValue(elem, Nothing))
                                            Dim rec As Rectangle = elem.GetType.GetProperty("BoundingRectangle").GetValue(elem, Nothing)
                                            writeXml.WriteElementString("BoundingRectangle", rec.ToString)
                                            writeXml.WriteEndElement()
                                            ' Each text annotation is also copied into the PDF as
                                            ' free text on the same page, with the page's
                                            ' rotation. It always uses Helvetica at size 12 with
                                            ' no border, whatever TextFont held.
                                            Dim newAnno As New O2S.Components.PDFView4NET.Annotations.PDFFreeTextAnnotation()
                                            newAnno.Rotation = doc.Pages(adId - 1).Rotation
                                            Dim font As New O2S.Components.PDFView4NET.Graphics.Fonts.PDFFont()
                                            ' Set the font face.
                                            font.FontFace = O2S.Components.PDFView4NET.Graphics.Fonts.PDFFontFace.Helvetica
                                            ' Set the bold property.
                                            font.Bold = False
                                            ' Set the size.
                                            font.Size = 12
                                            newAnno.Font = font
                                            newAnno.BorderWidth = 0
                                            Dim Esas As String = ""
                                            ' UserString is matched in lowercase against five
                                            ' keywords, each giving a one-letter Author. Any other
                                            ' value leaves Author empty.
                                            Select Case uStr.ToLower
                                                Case "sayi"
                                                    Esas = "s"
                                                Case "tarih"
                                                    Esas = "t"
                                                Case "desimal"
                                                    Esas = "d"
                                                Case "konu"
                                                    Esas = "o"
                                                Case "dagitim"
                                                    Esas = "a"
                                            End Select

                                            newAnno.Author = Esas
                                            newAnno.Contents = txt
                                            ' The bounding rectangle is copied unchanged into the
                                            ' PDF annotation's display rectangle.
                                            newAnno.DisplayRectangle = New O2S.Components.PDFView4NET.DisplayRectangle(rec.Left, rec.Top, rec.Width, rec.Height)
                                            doc.Pages(adId - 1).Annotations.Add(newAnno)
                                        ' Stamp tools are written to the XML only; no PDF
                                        ' annotation is created for them.
                                        Case "Drarivan.NotateXpressSdk.StampTool"
                                            writeXml.WriteStartElement("Annot")
                                            writeXml.WriteElementString("Type", "StampTool")
                                            writeXml.WriteElementString("Text", elem.GetType.GetProperty("Text").GetValue(elem, Nothing))
                                            Dim f As Font = elem.GetType.GetProperty("TextFont").GetValue(elem, Nothing)
                                            writeXml.WriteElementString("TextFont", f.ToString)
                                            Dim tColor As Color = elem.GetType.GetProperty("TextColor").GetValue(elem, Nothing)
                                            writeXml.WriteElementString("TextColor", tColor.ToString)
                                            writeXml.WriteElementString("UserString", elem.GetType.GetProperty("UserString").GetValue(elem, Nothing))
                                            writeXml.WriteElementString("UserLong", elem.GetType.GetProperty("UserLong").GetValue(elem, Nothing))
                                            Dim rec As Rectangle = elem.GetType.GetProperty("BoundingRectangle").GetValue(elem, Nothing)
                                            writeXml.WriteElementString("BoundingRectangle", rec.ToString)
                                            writeXml.WriteEndElement()

                                        Case "Drarivan.NotateXpressSdk.ImageTool"
                                            maxid += 1
                                            ' For example, the second image on page 3 of doc.dat
                                            ' becomes doc_3_2.gif.
                                            Dim imgDosyaAdi As String = tmpPath & Fname & "_" & adId & "_" & maxid & ".gif"
                                            writeXml.WriteStartElement("Annot")
                                            writeXml.WriteElementString("Type", "ImageTool")
                                            writeXml.WriteElementString("FileName", IO.Path.GetFileName(imgDosyaAdi))
                                            Dim uStr As String = elem.GetType.GetProperty("UserString").GetValue(elem, Nothing)
                                            writeXml.WriteElementString("UserString", uStr)
                                            writeXml.WriteElementString("UserLong", elem.GetType.GetProperty("UserLong").GetValue(elem, Nothing))
                                            Dim tColor As Color = elem.GetType.GetProperty("FillColor").GetValue(elem, Nothing)
                                            writeXml.WriteElementString("FillColor", tColor.ToString)
                                            Dim transColor As Color = elem.GetType.GetProperty("TransparentColor").GetValue(elem, Nothing)
                                            writeXml.WriteElementString("TransparentColor", transColor.ToString)

                                            Dim rec As Rectangle = elem.GetType.GetProperty("BoundingRectangle").GetValue(elem, Nothing)
                                            writeXml.WriteElementString("BoundingRectangle", rec.ToString)
                                            writeXml.WriteEndElement()
                                            ' The element's image is read as a DIB handle, saved
                                            ' as GIF using the element's own transparent colour,
                                            ' and then freed once the GIF is on disk.
                                            Dim hndl As IntPtr = elem.GetType.GetProperty("DibHandle").GetValue(elem, Nothing)
                                            Dim OpGif As New Drarivan.ImagXpressSdk.SaveOptions
                                            OpGif.Format = Drarivan.ImagXpressSdk.ImageXFormat.Gif
                                            OpGif.Gif.TransparencyColor = transColor
                                            OpGif.Gif.TransparencyMatch = Drarivan.ImagXpressSdk.TransparencyMatch.SpecificColor
                                            Using imgGif As Drarivan.ImagXpressSdk.ImageX = Drarivan.ImagXpressSdk.ImageX.FromHdib(imagXpress1, hndl)
                                                imgGif.Save(imgDosyaAdi, OpGif)
                                            End Using
                                            Drarivan.ImagXpressSdk.ImageX.DisposeHdib(hndl)
                                            hndl = Nothing
                                            ' The GIF is added to the zip list. It is then
                                            ' reloaded as a Bitmap to build the PDF stamp's image
                                            ' appearance.
                                            Aktar = imgDosyaAdi & vbCrLf & Aktar
                                            Dim myBitmap As Bitmap
                                            myBitmap = New Bitmap(IO.Path.GetFullPath(imgDosyaAdi))
                                            Dim newAnno As New O2S.Components.PDFView4NET.Annotations.PDFStampAnnotation()
                                            Dim Esas As String = ""
                                            ' Unlike the text case, this match is case-sensitive,
                                            ' so "Imza" leaves Author empty.
                                            Select Case uStr
                                                Case "imza"
                                                    Esas = "i"
                                                Case "paraf"
                                                    Esas = "p"
                                            End Select
                                            newAnno.Author = Esas
                                            newAnno.DisplayRectangle = New O2S.Components.PDFView4NET.DisplayRectangle(rec.Left, rec.Top, rec.Width, rec.Height)
                                            newAnno.Appearance = New O2S.Components.PDFView4NET.Annotations.PDFImageAppearance(myBitmap)
                                            myBitmap.Dispose()
                                            doc.Pages(adId - 1).Annotations.Add(newAnno)
                                    End Select
                                Next

                            Next

                            Dim saveOp As New Drarivan.NotateXpressSdk.SaveOptions
                            saveOp.AnnType = Drarivan.NotateXpressSdk.AnnotationType.NotateXpressXml
                            ' The layers are cleared after each page file as well, so nothing is
                            ' left in the control when the loop ends.
                            Me.notateXpress1.Layers.Clear()

                            ' This closes the Annots root. Ending the Using block then flushes and
                            ' closes the XML file before its path is added to the list.
                            writeXml.WriteEndElement()
                            writeXml.WriteEndDocument()
                        End Using
                        Aktar = newxmlfile & vbCrLf & Aktar
                    Next
                    di = Nothing
                    settings = Nothing

                    ' The annotated PDF is saved under a separate name and then renamed over the
                    ' extracted .evr.
                    doc.Save(tmpPath & Fname & ".evr.tmp")
                    doc.Dispose()
                    ' The annotated PDF takes the .evr's place and goes into the zip list.
                    IO.File.Delete(strOut & ".evr")
                    IO.File.Move(strOut & ".evr.tmp", strOut & ".evr")
                    Aktar = strOut & ".evr" & vbCrLf & Aktar
                    ' ZipFile builds the archive at <name>.tmp from the list. Only if that
                    ' succeeds is it encrypted to <work>\<name>.dat.
                    If ZipFile(Aktar, strOut & ".tmp", "", XceedZipLib.xcdCompressionMethod.xcmBurrowsWheeler, "") Then
                        If EncryptFile(strOut & ".tmp", tmpPath & Fname & ".dat") Then
                            ' Swap: the original becomes .sak, the new file moves into its place,
                            ' then .sak is removed.
                            IO.File.Move(strFName, strFName & ".sak")
                            IO.File.Move(tmpPath & Fname & ".dat", strFName)
                            IO.File.Delete(strFName & ".sak")
                        End If
                    End If
                    ' The counter rises whenever unzipping succeeded, even if zipping or
                    ' encryption then returned False.
                    topSay += 1
                    lblSay.Text = topSay
                    If topSay Mod 10 <> 0 Then
                        GC.Collect()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reruns the recursive .dat scan on the path shown in Label1.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DatAra(Label1.Text)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class

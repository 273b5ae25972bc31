' Opens an encrypted container of annotated pages and turns each page's annotations into PDF
' annotations inside the PDF it carries, then packs and encrypts the result back under the
' original file name. Main reads the arguments into module state, and DatAktar runs the pipeline:
' decrypt, unzip into the temp folder, write one XML report per page file, update the PDF, zip,
' encrypt and swap files. Each per-page file's extension carries its page number, which picks the
' PDF page. The process exit code reports success as 1 and anything else as 0.
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Annotations
Imports O2S.Components.PDFView4NET.Graphics
Imports O2S.Components.PDFView4NET.Graphics.Fonts
Imports Drarivan.ImagXpressSdk
Imports Drarivan.NotateXpressSdk

Module modAnnotAktar

    ''' <summary>
    ''' Set by Main before DatAktar runs and read throughout it; tmpPath must end in a backslash
    ''' because every temp path is built by plain concatenation, and Sayi and Tarih are the
    ''' replacement texts for "#" placeholders.
    ''' </summary>
    Dim tmpPath As String, Sayi As String, Tarih As String

    Friend Const MK = "EnumerateSections sNames(), lCount, vbLightPurple = &HFF80FF, vbLightCyan = &HFFFF80 Set oItem = frmServer.lvHistory.ListItems.Add(, , Now())"

    <STAThread()>
    Sub Main()
        Dim bSuccess As Integer = 0
        With My.Application.CommandLineArgs
            If .Count > 3 Then
                ' The backslash is appended here so that later concatenations such as tmpPath &
                ' Fname form valid paths.
                tmpPath = .Item(1) & "\"
                System.IO.Directory.CreateDirectory(tmpPath)
                Sayi = .Item(2)
                Tarih = .Item(3)
                If DatAktar(.Item(0)) Then bSuccess = 1
            End If
        End With
        ' Exit code 1 only when DatAktar returned True; any failure, including a caught exception,
        ' exits with 0.
        Environment.Exit(bSuccess)
    End Sub

	''' <summary>
	''' Returns True when the container was rebuilt and swapped in, and also when it unpacked but
	''' held no per-page annotation files. It returns False when a step reports failure or an
	''' exception is caught.
	''' </summary>
	Function DatAktar(ByVal strFName As String) As Boolean

		DatAktar = False
		
		' Fname is the container's base name, for example "doc" for "C:\in\doc.dat"; every temp
		' file is named from it, which is what the cleanup patterns at the end rely on.
		Dim Fname As String = System.IO.Path.GetFileNameWithoutExtension(strFName)
		Dim tmpBase As String
		Dim bSuccess As Boolean = False

		Dim strPath, strWork As String
        Try
        Dim strLog As String = ""
        strPath = System.IO.Path.GetDirectoryName(strFName) & "\"

        ' strWork is the temp-folder stem, so the decrypted archive becomes tmpPath & "doc.tmp"
        ' and the PDF is tmpPath & "doc.evr".
        strWork = tmpPath & Fname
        'Datei auspacken
        If DecryptFile(strFName, strWork & ".tmp") Then

            Dim fInfo As System.IO.FileInfo
            ' Two wildcard patterns, joined by a carriage return, are passed so that the per-page
            ' files and the .evr PDF are both extracted into tmpPath.
            If UnZipFile("*.*_nnn" & vbCr & "*.evr", strWork & ".tmp", tmpPath) Then

                ' strLog collects the paths of every produced file, CRLF-separated with the newest
                ' first, and later serves as the file list handed to ZipFile.
                strLog = ""
                Dim aFiles As System.IO.DirectoryInfo, aInfo As System.IO.FileInfo()
                aFiles = New System.IO.DirectoryInfo(tmpPath)
                ' Per-page files match "doc.<n>_nnn"; an empty result skips all PDF work and takes
                ' the Else branch that still returns True.
                aInfo = aFiles.GetFiles(Fname & ".*_nnn")
                If aInfo.GetLength(0) > 0 Then
                    Dim ImagX As ImagXpress = New ImagXpress
                    Dim notateX As NotateXpress = New NotateXpress
                    ImagX.Licensing.SetSolutionName("YOUR_SOLUTION_NAME")
                    ImagX.Licensing.SetSolutionKey(0L, 0L, 0L, 0L)
                    ImagX.Licensing.SetOEMLicenseKey("YOUR_OEM_LICENSE_KEY")
                    'Set PDF Document and load EVR file
                    Dim pdfDoc As PDFDocument = New PDFDocument()
                    pdfDoc.SerialNumber = "YOUR_PDFVIEW4NET_SERIAL"
                    ' The PDF is loaded once and all pages' annotations are added to this one
                    ' instance before it is saved after the loop.
                    pdfDoc.Load(tmpPath & Fname & ".evr")
                    ' Shared by every per-page XmlWriter so each XML report is written indented.
                    Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
                    settings.Indent = True
                    For Each fInfo In aInfo
                        Dim iPageHeight As Integer, iPageWidth As Integer
                        bSuccess = True
                        Dim TxtTyp As String
                        Dim aDocFile As String, pg As Integer = 0
                        ' The page number comes from the extension: ".3_NNN" is lowered to
                        ' ".3_nnn", the leading dot is dropped and "_nnn" removed, giving 3. A
                        ' non-numeric extension makes CInt throw, which lands in the Catch.
                        pg = CInt(fInfo.Extension.ToLower.Substring(1).Replace("_nnn", ""))
                        ' The XML report for "doc.3_nnn" becomes tmpPath & "doc_3.xml", matching
                        ' the "_*" cleanup pattern later.
                        aDocFile = tmpPath & IO.Path.GetFileNameWithoutExtension(fInfo.FullName) & "_" & CStr(pg) & ".xml"
                        Using xmlDoc As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(aDocFile, settings)
                        With xmlDoc
                            .WriteStartDocument()

                            ' Eigenschaften auslesen
                            iPageWidth = CInt(pdfDoc.Pages.Item(pg - 1).VisibleWidth)
                            iPageHeight = CInt(pdfDoc.Pages(pg - 1).VisibleHeight)
                            ' PDF pages are zero-based, hence pg - 1; the page's visible size is
                            ' passed to the annotation layer before the page file is loaded and is
                            ' also recorded as attributes of the Annots root.
                            notateX.SetImageMappingDimensions(iPageWidth, iPageHeight)
                            .WriteStartElement("Annots")
                            .WriteAttributeString("PageWidth", CStr(iPageWidth))
                            .WriteAttributeString("PageHeight", CStr(iPageHeight))
                            Dim loadOpt As Drarivan.NotateXpressSdk.LoadOptions = New Drarivan.NotateXpressSdk.LoadOptions()
                            loadOpt.PreserveWangLayers = False
                            loadOpt.UnicodeMode = True
                            loadOpt.AnnType = AnnotationType.Unknown
                            ' Clearing first keeps the previous page's layers from being loaded
                            ' together with this page's elements.
                            notateX.Layers.Clear()
                            notateX.Layers.FromFile(fInfo.FullName, loadOpt)
                            notateX.GetImageMappingDimensions(iPageWidth, iPageHeight)
                            loadOpt = Nothing

                            Dim ttCount As Integer = 0
                            Dim lyr As Layer
                            For Each lyr In notateX.Layers
                                Dim elem As Element
                                For Each elem In lyr.Elements
                                    ' Elements are dispatched on their full type name, and their
                                    ' properties are read by name through reflection. Element
                                    ' types other than the three handled below get no XML entry
                                    ' and no PDF annotation. A missing property name makes
                                    ' GetProperty return Nothing, and the exception that follows
                                    ' is handled by the Catch.
                                    Select Case elem.GetType.FullName
                                        Case "Drarivan.NotateXpressSdk.TextTool"
                                            ' Each text element becomes an Annot entry in the XML
                                            ' report holding its text, justification, font, color,
                                            ' user fields and bounding rectangle, and then becomes
                                            ' a free-text PDF annotation.
                                            .WriteStartElement("Annot")
                                            .WriteElementString("Type", "TextTool")

                                            Dim tmpText As String = CStr(elem.GetType.GetProperty("Text").GetValue(elem, Nothing))
                                            .WriteElementString("Text", tmpText)
                                            Dim Justify As TextJustification = CType(elem.GetType.GetProperty("TextJustification").GetValue(elem, Nothing), TextJustification)
                                            .WriteElementString("TextJustification", Justify.ToString)
                                            Dim Font As Font = CType(elem.GetType.GetProperty("TextFont").GetValue(elem, Nothing), Font)
                                            .WriteElementString("TextFont", Font.ToString)
                                            Dim Color As Color = CType(elem.GetType.GetProperty("TextColor").GetValue(elem, Nothing), System.Drawing.Color)
                                            .WriteElementString("TextColor", Color.ToString)
                                            Dim strTxtTyp As String = CStr(elem.GetType.GetProperty("UserString").GetValue(elem, Nothing))
                                            .WriteElementString("UserString", strTxtTyp)
                                            .WriteElementString("UserLong", CStr(elem.GetType.GetProperty("UserLong").GetValue(elem, Nothing)))
                                            Dim rec As Rectangle = CType(elem.GetType.GetProperty("BoundingRectangle").GetValue(elem, Nothing), Rectangle)
                                            .WriteElementString("BoundingRectangle", rec.ToString)
                                            .WriteEndElement()

                                            Dim annot As PDFFreeTextAnnotation = New PDFFreeTextAnnotation()
                                            annot.Rotation = pdfDoc.Pages(pg - 1).Rotation
                                            annot.TextColor = New PDFRgbColor(Color)
                                            annot.BorderWidth = 0
                                            TxtTyp = ""
                                            ' UserString, compared case-insensitively, selects a
                                            ' one-letter code stored as the annotation's Author;
                                            ' any other value leaves Author empty.
                                            Select Case strTxtTyp.ToLower
                                                Case "sayi" : TxtTyp = "s"
                                                Case "tarih" : TxtTyp = "t"
                                                Case "desimal" : TxtTyp = "d"
                                                Case "konu" : TxtTyp = "o"
                                                Case "dagitim" : TxtTyp = "a"
                                                Case "5070" : TxtTyp = "5"
                                                Case "guvenli" : TxtTyp = "g"
                                            End Select
                                            annot.Author = TxtTyp
                                            Dim tmpFont As PDFFont = New PDFFont()
                                            tmpFont.FontFace = PDFFontFace.Arial
                                            tmpFont.Bold = False
                                            ' The PDF font keeps the source font's size but is
                                            ' always regular Arial.
                                            tmpFont.Size = Font.Size
                                            annot.Font = tmpFont

                                            ' Only text of the "s" and "t" kinds is replaced, and
                                            ' only when it starts with "#". Empty text stays empty.
                                            If TxtTyp = "s" AndAlso Left(tmpText, 1) = "#" Then tmpText = Sayi
                                            If TxtTyp = "t" AndAlso Left(tmpText, 1) = "#" Then tmpText = Tarih
                                            annot.Contents = tmpText
                                            ' The width is the measured text width plus 10, so a
                                            ' text measuring 80 gets a 90-wide box. It is measured
                                            ' after the placeholder substitution so that the
                                            ' replacement text fits.
                                            Dim textWidth As Double = tmpFont.MeasureString(tmpText)
                                            textWidth = textWidth + 10
                                            ' Types "o" and "5" keep their own bounding box, grown
                                            ' by 5 in width and height, instead of the measured
                                            ' width.
                                            If TxtTyp = "o" Or TxtTyp = "5" Then
                                                annot.DisplayRectangle = New DisplayRectangle(rec.Left, rec.Top, rec.Width + 5, rec.Height + 5)
                                            Else
                                                annot.DisplayRectangle = New DisplayRectangle(rec.Left, rec.Top, textWidth, rec.Height)
                                            End If
                                            '# Add the text annotation to the page
                                            pdfDoc.Pages(pg - 1).Annotations.Add(annot)

                                        ' Stamp elements are recorded like text elements but
                                        ' without justification, and become free-text annotations
                                        ' with a fixed 10-point Arial font.
                                        Case "Drarivan.NotateXpressSdk.StampTool"
                                            .WriteStartElement("Annot")
                                            .WriteElementString("Type", "StampTool")

                                            Dim tmpText As String
                                            tmpText = CStr(elem.GetType.GetProperty("Text").GetValue(elem, Nothing))
                                            .WriteElementString("Text", tmpText)
                                            Dim Font As Font = CType(elem.GetType.GetProperty("TextFont").GetValue(elem, Nothing), Font)
                                            .WriteElementString("TextFont", Font.ToString)
                                            Dim Color As Color = CType(elem.GetType.GetProperty("TextColor").GetValue(elem, Nothing), System.Drawing.Color)
                                            .WriteElementString("TextColor", Color.ToString)
                                            Dim tmp As String = CStr(elem.GetType.GetProperty("UserString").GetValue(elem, Nothing))
                                            .WriteElementString("UserString", tmp)
                                            .WriteElementString("UserLong", CStr(elem.GetType.GetProperty("UserLong").GetValue(elem, Nothing)))
                                            Dim rec As Rectangle = CType(elem.GetType.GetProperty("BoundingRectangle").GetValue(elem, Nothing), Rectangle)
                                            .WriteElementString("BoundingRectangle", rec.ToString)
                                            .WriteEndElement()

                                            Dim annot As PDFFreeTextAnnotation = New PDFFreeTextAnnotation()
                                            annot.Rotation = pdfDoc.Pages(pg - 1).Rotation
                                            annot.TextColor = New PDFRgbColor(Color)
                                            annot.BorderWidth = 0
                                            TxtTyp = ""
                                            ' Only "paraf" and "imza" get an Author code here;
                                            ' other UserString values leave it empty.
                                            Select Case tmp.ToLower
                                                Case "paraf" : TxtTyp = "r"
                                                Case "imza" : TxtTyp = "m"
                                            End Select
                                            annot.Author = TxtTyp

                                            Dim tmpFont As PDFFont = New PDFFont()
                                            tmpFont.FontFace = PDFFontFace.Arial
                                            tmpFont.Bold = False
                                            tmpFont.Size = 10
                                            annot.Font = tmpFont

                                            annot.Contents = tmpText
                                            Dim textWidth As Double = tmpFont.MeasureString(tmpText)
                                            textWidth = textWidth + 10
                                            ' A stamp's box is always the element's bounding
                                            ' rectangle grown by 5 in each dimension, whatever the
                                            ' text width is.
                                            annot.DisplayRectangle = New DisplayRectangle(rec.Left, rec.Top, rec.Width + 5, rec.Height + 5)

                                            '# Add the text annotation to the page
                                            pdfDoc.Pages(pg - 1).Annotations.Add(annot)

                                        Case "Drarivan.NotateXpressSdk.ImageTool"
                                            ' The GIF counter starts at zero again for each page
                                            ' file, so image names carry the page as the XML's
                                            ' do: Fname_3_1.gif, Fname_3_2.gif and so on on page 3.
                                            ttCount = ttCount + 1
                                            ' The GIF name is also written to the XML report as a
                                            ' bare file name, so the report and the image stay
                                            ' paired inside the archive.
                                            Dim strGifFile As String = tmpPath & Fname & "_" & CStr(pg) & "_" & CStr(ttCount) & ".gif"
                                            .WriteStartElement("Annot")
                                            .WriteElementString("Type", "ImageTool")
                                            .WriteElementString("FileName", IO.Path.GetFileName(strGifFile))
                                            Dim tmp As String = CStr(elem.GetType.GetProperty("UserString").GetValue(elem, Nothing))
                                            .WriteElementString("UserString", tmp)
                                            .WriteElementString("UserLong", CStr(elem.GetType.GetProperty("UserLong").GetValue(elem, Nothing)))
                                            Dim Color As Color = CType(elem.GetType.GetProperty("FillColor").GetValue(elem, Nothing), System.Drawing.Color)
                                            .WriteElementString("FillColor", Color.ToString)
                                            Dim TransColor As Color = CType(elem.GetType.GetProperty("TransparentColor").GetValue(elem, Nothing), System.Drawing.Color)
                                            .WriteElementString("TransparentColor", TransColor.ToString)
                                            Dim rec As Rectangle = CType(elem.GetType.GetProperty("BoundingRectangle").GetValue(elem, Nothing), Rectangle)
                                            .WriteElementString("BoundingRectangle", rec.ToString)
                                            .WriteEndElement()

                                            ' The element's image is taken as a DIB handle and
                                            ' saved as a GIF, with the element's transparent color
                                            ' as the GIF transparency, matched within a tolerance.
                                            Dim hDib As IntPtr = CType(elem.GetType.GetProperty("DibHandle").GetValue(elem, Nothing), IntPtr)
                                            'Save the image via the DIB handle
                                            Dim Options As New Drarivan.ImagXpressSdk.SaveOptions()
                                            Options.Format = ImageXFormat.Gif
                                            Options.Gif.TransparencyColor = TransColor
                                            Options.Gif.TransparencyMatch = TransparencyMatch.Tolerance
                                            Using imgGif As ImageX = ImageX.FromHdib(ImagX, hDib)
                                                imgGif.Save(strGifFile, Options)
                                            End Using
                                            ' The handle is released after the Using block has
                                            ' disposed the image built from it.
                                            ImageX.DisposeHdib(hDib)
                                            hDib = Nothing

                                            ' Adding the GIF path to strLog makes it one of the
                                            ' files zipped back into the archive.
                                            strLog = strGifFile & vbCrLf & strLog
                                            Dim bm As Bitmap
                                            ' The GIF just written is read back as a bitmap to
                                            ' build the stamp's image appearance; the bitmap is
                                            ' disposed right after the appearance is created from
                                            ' it.
                                            bm = New Bitmap(IO.Path.GetFullPath(strGifFile))
                                            'Add a stamp annotation and set the image
                                            Dim stampAnnot As PDFStampAnnotation = New PDFStampAnnotation()
                                            TxtTyp = ""
                                            ' Image elements use their own code set: "imza" gives
                                            ' "i", both "paraf" and "paraf2" give "p", and
                                            ' "guvenli" gives "g".
                                            Select Case tmp.ToLower
                                                Case "imza" : TxtTyp = "i"
                                                Case "paraf", "paraf2" : TxtTyp = "p"
                                                Case "guvenli" : TxtTyp = "g"
                                            End Select

                                            stampAnnot.Author = TxtTyp
                                            stampAnnot.DisplayRectangle = New DisplayRectangle(rec.Left, rec.Top, rec.Width, rec.Height)
                                            stampAnnot.Appearance = New PDFImageAppearance(bm)
                                            bm.Dispose()
                                            '# Add the stamp annotation to the page
                                            pdfDoc.Pages(pg - 1).Annotations.Add(stampAnnot)
                                    End Select
                                Next
                            Next
                            ' Clearing again after the page leaves no layers behind once the last
                            ' page is done.
                            notateX.Layers.Clear()
                            .WriteEndElement()
                            .WriteEndDocument()
                        End With
                        End Using
                        ' Each page's XML path is added to the file list only after its writer has
                        ' been closed by End Using.
                        strLog = aDocFile & vbCrLf & strLog
    Next
                    'Save the document to new file path
                    pdfDoc.Save(strWork & ".evr.tmp")
                    'Close the document and release all resource
                    pdfDoc.Close()
                    pdfDoc.Dispose()

                    settings = Nothing
                    System.IO.File.Delete(strWork & ".evr")
                    System.IO.File.Move(strWork & ".evr.tmp", strWork & ".evr")

                    ' The updated PDF joins the GIFs and XML reports in the list of files to put
                    ' back into the archive.
                    strLog = strWork & ".evr" & vbCrLf & strLog

                    'Alle Dateien zurück verpacken

                    If ZipFile(strLog, strWork & ".tmp", "", XceedZipLib.xcdCompressionMethod.xcmBurrowsWheeler, "") Then
                        ' After the new files are added, ZipFileDelete is called with the per-page
                        ' file pattern on the same archive.
                        ZipFileDelete("*.*_nnn", strWork & ".tmp", "", XceedZipLib.xcdCompressionMethod.xcmBurrowsWheeler, "")
                        'Verschlüsselung
                        If EncryptFile(strWork & ".tmp", tmpPath & Fname & ".dat") Then
                            ' The swap first moves the original aside under the ".sak" suffix,
                            ' then moves the encrypted result into its name, and deletes the
                            ' backup only after both moves have succeeded.
                            System.IO.File.Move(strFName, strFName & ".sak")
                            System.IO.File.Move(tmpPath & Fname & ".dat", strFName)
                            System.IO.File.Delete(strFName & ".sak")

                            ' Success is reported only when zipping and encryption both returned
                            ' True; if either fails, the function still goes on to the temp
                            ' cleanup but returns False.
                            DatAktar = True
                        End If

                    End If
                Else
                    DatAktar = True
                End If
                aInfo = Nothing
                aFiles = Nothing
                ' "doc.*" removes the decrypted archive, the PDF, the per-page files and the
                ' encrypted result; the second pattern "doc_*.*" removes the XML reports and GIFs.
                ' This cleanup runs only when unzipping succeeded.
                For Each tmpBase In System.IO.Directory.EnumerateFiles(tmpPath, Fname & ".*")
                    System.IO.File.Delete(tmpBase)
                Next
                For Each tmpBase In System.IO.Directory.EnumerateFiles(tmpPath, Fname & "_*.*")
                    System.IO.File.Delete(tmpBase)
                Next
            End If
        End If
        Exit Function

    Catch ex As Exception
        ' Errors are appended, not overwritten, to tmpPath & "doc.err", and the function returns
        ' False so that Main exits with 0.
        Dim FSO As New System.IO.StreamWriter(tmpPath & Fname & ".err", True)
        FSO.Write(ex.ToString)
        FSO.Flush()
        FSO.Close()
        FSO.Dispose()
        DatAktar = False
    End Try
    End Function

End Module

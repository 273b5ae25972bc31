' Lets the user open an image, drag a rubber-band selection over it, scale that selection and save
' it as a PNG, then ends the process. The command line must give at least three arguments: the
' first picks a 24- or 48-pixel target height, the second is the output path, and the third is
' appended to the title. The drag runs MouseDown, then MouseMove, then MouseUp, with bBand
' carrying the drag between them. The selection lives in imgImza, where OtoOlcek or btnUygula
' resize it, btnGeri and the option handlers undo it, and btnKaydet writes it out.
Imports Drarivan.ImagXpressSdk

Public Class Form1

    ''' <summary>
    ''' Set only when a press lands while an image is loaded; cleared on release, so MouseMove and
    ''' MouseUp ignore drags that never started.
    ''' </summary>
    Dim bBand As Boolean
    ''' <summary>
    ''' True only when the first argument is exactly "Paraf"; OtoOlcek then targets 24 pixels
    ''' instead of 48.
    ''' </summary>
    Dim bParaf As Boolean
    ''' <summary>
    ''' Output path from the second argument; btnKaydet always writes PNG data here, whatever the
    ''' extension.
    ''' </summary>
    Dim strimagefilename As String
    Private Sub optOtomatik_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optOtomatik.CheckedChanged
        ' Both option handlers set this, since either may fire when the pair switches.
        pnlYuzde.Visible = optEl.Checked
        If optOtomatik.Checked AndAlso Not imgImza.Image Is Nothing Then
            ' Back to the selection as drawn (undoing an applied percentage), then scaled again.
            imgImza.Image.Undo()
            OtoOlcek()
        End If
    End Sub

    Private Sub optEl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optEl.CheckedChanged
        pnlYuzde.Visible = optEl.Checked
        If optEl.Checked Then
            Try
                ' With no selection yet, imgImza.Image is Nothing and the resulting exception is
                ' swallowed.
                imgImza.Image.Undo()
            Catch ex As Exception

            End Try
        End If
    End Sub



    Private Sub btnSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSec.Click
        OpenFileDialog1.Title = "İmzaların bulunduğu resim dosyası"
        OpenFileDialog1.Filter = "Resim dosyaları (*.jpg,*.gif,*.bmp,*.tiff,*.png)|*.jpg;*.gif;*.bmp;*.tiff;*.png"
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            txtDosya.Text = OpenFileDialog1.FileName
            ' Replaces the source image only; the current selection in imgImza is kept.
            imageXView1.Image = ImageX.FromFile(imagXpress1, OpenFileDialog1.FileName)
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim vizlist As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Application.CommandLineArgs
        ' With fewer arguments the form closes; e.g. "Paraf out.png Name" saves to out.png and
        ' titles the form "... - Name".
        If vizlist.Count > 2 Then
            If vizlist(0) = "Paraf" Then
                bParaf = True
            End If
            strimagefilename = vizlist(1)
            Me.Text = Me.Text + " - " + vizlist(2)
            ToolTip1.SetToolTip(btnUygula, "Uygula")
            ToolTip1.SetToolTip(btnGeri, "Ölçeklendirmeyi geri al")
            ' Adds 10 to 200 in steps of 10; the assignment repeats each pass and leaves 100
            ' selected, which also sets the zoom through cboZoom_SelectedIndexChanged.
            For i As Integer = 10 To 200 Step 10
                cboZoom.Items.Add(i)
                cboZoom.SelectedItem = 100
            Next
        Else
            Me.Close()
        End If

    End Sub

    Private Sub cboZoom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboZoom.SelectedIndexChanged
        Dim zform As Single
        ' The percentage becomes a factor, e.g. 150 gives 1.5.
        zform = Convert.ToInt32(cboZoom.Text) / 100
        imageXView1.ZoomFactor = zform

    End Sub

    Private Sub imageXView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imageXView1.MouseDown
        If Not imageXView1.Image Is Nothing Then
            imageXView1.Rubberband.Clear()
            imageXView1.Rubberband.Start(e.Location)
            bBand = True
        End If

    End Sub

    Private Sub imageXView1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imageXView1.MouseMove
        If bBand Then
            imageXView1.Rubberband.Update(e.Location)
        End If
    End Sub

    Private Sub imageXView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imageXView1.MouseUp
        If bBand Then
            Try
                ' Copy yields the selected region as a new image for the preview.
                imgImza.Image = imageXView1.Rubberband.Copy
            Catch ex As ImageXViewException
                ' A drag beside the image selects nothing; the last selection stays.
                bBand = False
                Exit Sub
            End Try
            ' Lets a later resize be reverted by btnGeri or the option handlers.
            imgImza.Image.UndoEnabled = True
            bBand = False
            imageXView1.Rubberband.Stop()
            'Seçilen alanı oto ölçeklendir
            If optOtomatik.Checked Then OtoOlcek()
        End If
    End Sub

    Private Sub btnUygula_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUygula.Click
        If imgImza.Image Is Nothing Then
            MessageBox.Show("Lütfen imza veya paraf olarak belirlemek istediğiniz alanı ana resim üzerinde seçiniz", "Uyarı", MessageBoxButtons.OK)
        ElseIf IsNumeric(txtYuzde.Text) Then
            Dim imgWidth As Integer = imgImza.Image.Width
            Dim imgHeight As Integer = imgImza.Image.Height
            ' VB's "/" yields a Double that rounds on assignment, e.g. 150 at 25% gives 37.5,
            ' stored as 38, and never below 1. Text that is no number is passed over.
            Dim newWidth As Integer = Math.Max(1, imgWidth * CInt(txtYuzde.Text) / 100)
            Dim newHeight As Integer = Math.Max(1, imgHeight * CInt(txtYuzde.Text) / 100)

            ' The processor works on the preview image, and its result replaces the preview.
            Dim processor As Processor = New Processor(imagXpress1, imgImza.Image)

            processor.Resize(New Size(newWidth, newHeight), ResizeType.Quality, False, False)
            imgImza.Image = processor.Image
            btnKaydet.Enabled = True

        End If

    End Sub

    Private Sub btnGeri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGeri.Click
        Try
            ' With no selection, reading UndoEnabled on Nothing throws, and the exception is
            ' swallowed.
            If imgImza.Image.UndoEnabled Then
                imgImza.Image.Undo()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub OtoOlcek()
        If imgImza.Image Is Nothing Then
            MessageBox.Show("Lütfen imza veya paraf olarak belirlemek istediğiniz alanı ana resim üzerinde seçiniz", "Uyarı", MessageBoxButtons.OK)
        Else
            Dim imgWidth As Integer = imgImza.Image.Width
            Dim imgHeight As Integer = imgImza.Image.Height
            ' Keeps the aspect ratio, e.g. a 300x100 selection gives 3.0, so the result is 144x48,
            ' or 72x24 when bParaf is set.
            Dim rasio As Single = imgWidth / imgHeight
            Dim newHeight As Integer
            Dim newWidth As Integer
            If bParaf Then
                newHeight = 24
            Else
                newHeight = 48
            End If

            ' A tall, narrow selection can round to zero, e.g. 10x1000 at height 48 gives 0.48,
            ' which CInt makes 0, raised here to 1.
            newWidth = Math.Max(1, CInt(newHeight * rasio))

            Dim processor As Processor = New Processor(imagXpress1, imgImza.Image)

            processor.Resize(New Size(newWidth, newHeight), ResizeType.Quality, False, False)
            imgImza.Image = processor.Image

            btnKaydet.Enabled = True

        End If
    End Sub

    Private Sub btnKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKaydet.Click
        Dim imgBmp As Bitmap = imgImza.Image.ToBitmap(False)
        ' The top-left pixel's colour is treated as background; every pixel of that colour becomes
        ' transparent.
        Dim tPixel As Color = imgBmp.GetPixel(0, 0)
        imgBmp.MakeTransparent(tPixel)
        imgBmp.Save(strimagefilename, System.Drawing.Imaging.ImageFormat.Png)
        imgBmp.Dispose()
        imgBmp = Nothing
        ' Ends the whole process with exit code 1 right after writing, without returning to the
        ' form.
        System.Environment.Exit(1)
    End Sub
End Class

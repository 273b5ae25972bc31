/*
 * xUnit tests for ImageX loading, GIF saving, DIB import, bitmap export and resize with undo, and
 * for ImageXView zoom painting, rubberband copy and touch settings, all run against small
 * generated images. Most tests get their input from TestImage, a 4x3 PNG written to a new temp
 * file. They read pixels back through Pixel, which converts the image with ToBitmap on every call.
 * One static ImagXpress serves every test in this class, and the assembly attribute below makes
 * the tests run one after another.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;
using Drarivan.ImagXpressSdk;
using Xunit;

// WinForms and GDI+ under Mono are not safe to drive from several test threads at once.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class ImageTests
{
    /// <summary>
    /// Passed to every FromFile, FromHdib and Processor call in this class, and shared safely only
    /// because parallel test runs are turned off.
    /// </summary>
    static readonly ImagXpress imagXpress = new ImagXpress();

    /// <summary>
    /// Returns a unique path in the temp folder: the "N" GUID format is 32 hex digits with no
    /// dashes. No file is created, so FromFile on a bare TempFile path fails with ErrorFileOpen,
    /// which the missing-file test relies on.
    /// </summary>
    static string TempFile(string extension)
    {
        return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + extension);
    }

    // A 4x3 image: red left half, blue right half, a green pixel at (3, 2).
    static ImageX TestImage()
    {
        string file = TempFile(".png");
        using (Bitmap bitmap = new Bitmap(4, 3))
        {
            for (int y = 0; y < 3; y++)
                for (int x = 0; x < 4; x++)
                    bitmap.SetPixel(x, y, x < 2 ? Color.Red : Color.Blue);
            // Overwrites a pixel the loop made blue, so (3, 2) is the only lime pixel, and tests
            // can use it to check orientation and the bottom-right edge.
            bitmap.SetPixel(3, 2, Color.Lime);
            bitmap.Save(file, ImageFormat.Png);
        }
        return ImageX.FromFile(imagXpress, file);
    }

    static Color Pixel(ImageX image, int x, int y)
    {
        // ToBitmap(false) returns a separate bitmap, since edits to it do not reach the image, so
        // it is disposed as soon as one pixel has been read.
        using (Bitmap bitmap = image.ToBitmap(false))
        {
            return bitmap.GetPixel(x, y);
        }
    }

    [Fact]
    public void FromFile_LoadsAPngAndReportsPng()
    {
        ImageX image = TestImage();
        Assert.Equal(ImageXFormat.Png, image.Format);
        Assert.Equal(new Size(4, 3), new Size(image.Width, image.Height));
        // Compares ToArgb values because Color equality also compares the colour name, and a
        // read-back pixel is never the named Color.Lime.
        Assert.Equal(Color.Lime.ToArgb(), Pixel(image, 3, 2).ToArgb());
    }

    [Fact]
    public void FromFile_RaisesImageXExceptionForAMissingFileOrANonImage()
    {
        // A path with no file behind it gives ErrorFileOpen, while an existing file holding text
        // gives ErrorFormatUnknown.
        ImageXException e = Assert.Throws<ImageXException>(() => ImageX.FromFile(imagXpress, TempFile(".png")));
        Assert.Equal(Result.ErrorFileOpen, e.Result);
        string text = TempFile(".png");
        File.WriteAllText(text, "not an image");
        Assert.Equal(Result.ErrorFormatUnknown, Assert.Throws<ImageXException>(() => ImageX.FromFile(imagXpress, text)).Result);
    }

    /// <summary>
    /// The first save targets (250, 5, 5), not pure red. With SpecificColor no pixel matches it, so
    /// (0, 0) keeps alpha 255 - 0 = 255. With Tolerance the red half counts as close enough and
    /// becomes transparent: 255 - 255 = 0.
    /// </summary>
    [Theory]
    [InlineData(TransparencyMatch.SpecificColor, 0)]
    [InlineData(TransparencyMatch.Tolerance, 255)]
    public void Save_WritesAGifWhoseTransparencyColorReadsBackTransparent(TransparencyMatch match, int nearRedAlpha)
    {
        ImageX image = TestImage();
        SaveOptions options = new SaveOptions();
        options.Format = ImageXFormat.Gif;
        options.Gif.TransparencyColor = Color.FromArgb(250, 5, 5);
        options.Gif.TransparencyMatch = match;
        string file = TempFile(".gif");
        image.Save(file, options);
        // The same options object is changed and reused. Exact blue becomes transparent, so (2, 0)
        // reads alpha 0, while red and the lime pixel keep their exact ARGB values.
        options.Gif.TransparencyColor = Color.Blue;
        // This path ends in ".gif2", so the GIF format must come from options.Format and not from
        // the extension.
        image.Save(file + "2", options);

        using (Bitmap gif = new Bitmap(file))
        using (Bitmap gif2 = new Bitmap(file + "2"))
        {
            // Checks the container format GUID, not the file name, to confirm a GIF was written.
            Assert.Equal(ImageFormat.Gif.Guid, gif.RawFormat.Guid);
            Assert.Equal(255 - nearRedAlpha, gif.GetPixel(0, 0).A);
            Assert.Equal(0, gif2.GetPixel(2, 0).A);
            Assert.Equal(Color.Red.ToArgb(), gif2.GetPixel(0, 0).ToArgb());
            Assert.Equal(Color.Lime.ToArgb(), gif2.GetPixel(3, 2).ToArgb());
        }
    }

    [Fact]
    public void Save_ReducesManyColoursToThePaletteAndKeepsTheTransparency()
    {
        string png = TempFile(".png"), gif = TempFile(".gif");
        using (Bitmap bitmap = new Bitmap(20, 20))
        {
            // There are 400 pixels at 20 per row. Red is column*12 and green is row*12, both
            // 0..228, and blue is fixed at 100. That makes 400 distinct colours, more than a GIF
            // palette can hold.
            for (int i = 0; i < 400; i++)
                bitmap.SetPixel(i % 20, i / 20, Color.FromArgb(i % 20 * 12, i / 20 * 12, 100));
            bitmap.SetPixel(0, 0, Color.White);
            bitmap.Save(png, ImageFormat.Png);
        }
        SaveOptions options = new SaveOptions();
        options.Format = ImageXFormat.Gif;
        options.Gif.TransparencyColor = Color.White;
        ImageX.FromFile(imagXpress, png).Save(gif, options);
        using (Bitmap read = new Bitmap(gif))
        {
            // White is not among the gradient colours, because their blue is always 100, so only
            // (0, 0) turns transparent.
            Assert.Equal(0, read.GetPixel(0, 0).A);
            Color c = read.GetPixel(19, 19);
            Assert.Equal(255, c.A);
            // The source pixel at (19, 19) is (228, 228, 100). A tolerance of 26 either way allows
            // for the palette colour chosen in its place.
            Assert.InRange(c.R, 228 - 26, 228 + 26);
            Assert.InRange(c.B, 100 - 26, 100 + 26);
        }
    }

    // A packed DIB in an AllocHGlobal block: BITMAPINFOHEADER, then the table (palette or masks), then the rows.
    static IntPtr Dib(int width, int height, int bitCount, int compression, int colorsUsed, int[] table, byte[] rows)
    {
        // The block is a 40-byte header, then 4 bytes per table entry, then the rows. The header
        // offsets are those of BITMAPINFOHEADER: biSize 0, biWidth 4, biHeight 8, biPlanes 12,
        // biBitCount 14, biCompression 16, biClrUsed 32. All other header fields stay zero.
        byte[] dib = new byte[40 + table.Length * 4 + rows.Length];
        BitConverter.GetBytes(40).CopyTo(dib, 0);
        BitConverter.GetBytes(width).CopyTo(dib, 4);
        BitConverter.GetBytes(height).CopyTo(dib, 8);
        BitConverter.GetBytes((short)1).CopyTo(dib, 12);
        BitConverter.GetBytes((short)bitCount).CopyTo(dib, 14);
        BitConverter.GetBytes(compression).CopyTo(dib, 16);
        BitConverter.GetBytes(colorsUsed).CopyTo(dib, 32);
        // Buffer.BlockCopy counts bytes, so table.Length * 4 copies every int entry,
        // little-endian, in the B, G, R, X order a DIB colour table uses.
        Buffer.BlockCopy(table, 0, dib, 40, table.Length * 4);
        rows.CopyTo(dib, 40 + table.Length * 4);
        // The tests release this block with ImageX.DisposeHdib.
        IntPtr hdib = Marshal.AllocHGlobal(dib.Length);
        Marshal.Copy(dib, 0, hdib, dib.Length);
        return hdib;
    }

    [Theory]
    [InlineData(24)]
    [InlineData(32)]
    public void FromHdib_ReadsABottomUpDibAndDisposeHdibFreesIt(int bitCount)
    {
        // 3x2 DIB, bottom row first: bottom row black, white, red; top row blue, green, grey.
        int[][] rows = { new[] { 0x000000, 0xFFFFFF, 0xFF0000 }, new[] { 0x0000FF, 0x00FF00, 0x808080 } };
        // DIB rows are padded to a multiple of 4 bytes. For 3 pixels at 24 bits that is (72 + 31)
        // / 32 * 4 = 12 bytes, and at 32 bits (96 + 31) / 32 * 4 = 12 as well.
        int stride = (3 * bitCount + 31) / 32 * 4;
        byte[] bits = new byte[stride * 2 + 1];
        // GetBytes writes four bytes per pixel. At 24 bits the fourth byte, always 0 because the
        // colours are 0x00RRGGBB, lands on the next pixel, which is written afterwards.
        // Little-endian order puts blue first, as DIB pixels store it.
        for (int y = 0; y < 2; y++)
            for (int x = 0; x < 3; x++)
                BitConverter.GetBytes(rows[y][x]).CopyTo(bits, y * stride + x * bitCount / 8);
        // Compression 0 with no table gives uncompressed direct colour, and the positive height of
        // 2 makes the DIB bottom-up.
        IntPtr hdib = Dib(3, 2, bitCount, 0, 0, new int[0], bits);

        ImageX image = ImageX.FromHdib(imagXpress, hdib);
        // The handle is released before any pixel is read, so the ImageX must already hold its own
        // pixel data.
        ImageX.DisposeHdib(hdib);

        Assert.Equal(new Size(3, 2), new Size(image.Width, image.Height));
        for (int y = 0; y < 2; y++)
            for (int x = 0; x < 3; x++)
                Assert.Equal(rows[1 - y][x] | unchecked((int)0xFF000000), Pixel(image, x, y).ToArgb());
    }

    [Fact]
    public void FromHdib_ReadsPalettesAndBitFieldsAndRefusesOtherDibs()
    {
        // 8-bit top-down with a two-colour palette, then 16-bit 5-6-5 bit fields.
        IntPtr palette = Dib(2, -1, 8, 0, 2, new[] { 0x00FF00, 0x0000FF }, new byte[] { 1, 0, 0, 0 });
        // Compression 3 uses the three masks as bit fields. The bytes 00 F8 read as 0xF800, with
        // every red bit set and nothing else, which gives pure red.
        IntPtr fields = Dib(1, 1, 16, 3, 0, new[] { 0xF800, 0x7E0, 0x1F }, new byte[] { 0x00, 0xF8, 0, 0 });
        // Compression 1 on an 8-bit DIB, which FromHdib refuses with ErrorInvalidBitDepth.
        IntPtr rle = Dib(1, 1, 8, 1, 0, new int[0], new byte[4]);
        try
        {
            ImageX image = ImageX.FromHdib(imagXpress, palette);
            Assert.Equal(Color.Blue.ToArgb(), Pixel(image, 0, 0).ToArgb());
            Assert.Equal(Color.Lime.ToArgb(), Pixel(image, 1, 0).ToArgb());
            Assert.Equal(Color.Red.ToArgb(), Pixel(ImageX.FromHdib(imagXpress, fields), 0, 0).ToArgb());
            Assert.Equal(Result.ErrorInvalidBitDepth, Assert.Throws<ImageXException>(() => ImageX.FromHdib(imagXpress, rle)).Result);
            Assert.Equal(Result.ErrorInvalidHandle, Assert.Throws<ImageXException>(() => ImageX.FromHdib(imagXpress, IntPtr.Zero)).Result);
        }
        finally
        {
            ImageX.DisposeHdib(palette);
            ImageX.DisposeHdib(fields);
            ImageX.DisposeHdib(rle);
        }
    }

    [Fact]
    public void ToBitmap_ReturnsACopyOfThePixels()
    {
        ImageX image = TestImage();
        using (Bitmap bitmap = image.ToBitmap(false))
        {
            Assert.Equal(Color.Red.ToArgb(), bitmap.GetPixel(1, 1).ToArgb());
            bitmap.SetPixel(1, 1, Color.White);
        }
        Assert.Equal(Color.Red.ToArgb(), Pixel(image, 1, 1).ToArgb());
    }

    [Fact]
    public void Resize_ThenUndoReturnsTheOldSizeOnlyWhenUndoIsEnabled()
    {
        ImageX image = TestImage();
        image.UndoEnabled = true;
        Processor processor = new Processor(imagXpress, image);
        // Undo was turned on before this resize, so image.Undo below restores 4x3. The processor
        // works on the same ImageX object, not a copy.
        processor.Resize(new Size(8, 6), ResizeType.Quality, false, false);
        Assert.Same(image, processor.Image);
        Assert.Equal(new Size(8, 6), new Size(image.Width, image.Height));
        // Quality upscaling blends pixels, so the red corner only has to keep R within 240..255.
        Assert.InRange(Pixel(image, 0, 0).R, 240, 255);
        image.Undo();
        Assert.Equal(new Size(4, 3), new Size(image.Width, image.Height));

        image.UndoEnabled = false;
        processor.Resize(new Size(2, 2), ResizeType.Quality, false, false);
        // With undo off, Undo neither throws nor changes anything, so the image stays 2x2.
        image.Undo();
        Assert.Equal(new Size(2, 2), new Size(image.Width, image.Height));
        // A zero width makes Resize throw ProcessorException.
        Assert.Throws<ProcessorException>(() => processor.Resize(new Size(0, 2), ResizeType.Quality, false, false));
    }

    [Fact]
    public void ImageXView_PaintsTheImageAtTheZoomOrFittedToTheView()
    {
        using (Container container = new Container())
        using (Bitmap shot = new Bitmap(40, 30))
        {
            ImageXView view = new ImageXView(container);
            view.BackColor = Color.White;
            view.Size = new Size(40, 30);
            view.Image = TestImage();
            view.AutoResize = AutoResizeType.BestFit;
            // BestFit of a 4x3 image into 40x30 gives zoom 10 (40 / 4 = 30 / 3 = 10). Image pixel
            // (3, 2) then covers view x 30..39 and y 20..29, which contains (35, 25).
            Assert.Equal(10.0, view.ZoomFactor);
            view.DrawToBitmap(shot, new Rectangle(0, 0, 40, 30));
            Assert.Equal(Color.Lime.ToArgb(), shot.GetPixel(35, 25).ToArgb());

            view.AutoResize = AutoResizeType.None;
            view.ZoomFactor = 2.0;
            view.DrawToBitmap(shot, new Rectangle(0, 0, 40, 30));
            // At zoom 2 from the top-left, image (3, 2) covers view (6..7, 4..5). Point (9, 7)
            // lies past the 8x6 image, on the white background.
            Assert.Equal(Color.Lime.ToArgb(), shot.GetPixel(7, 5).ToArgb());
            Assert.Equal(Color.White.ToArgb(), shot.GetPixel(9, 7).ToArgb());
        }
    }

    [Fact]
    public void RubberbandCopy_OnAZoomedViewReturnsTheImageRegion()
    {
        using (Container container = new Container())
        {
            ImageXView view = new ImageXView(container);
            view.Image = TestImage();
            view.ZoomFactor = 2.0f;
            // The band is anchored at view (2, 2), and the last Update point (6, 6) sets the far
            // corner, undoing the larger (9, 9). At zoom 2 that maps to image (1, 1) through (3,
            // 3), a 2x2 copy that is red at (0, 0) from image (1, 1) and blue at (1, 1) from image
            // (2, 2).
            view.Rubberband.Start(new Point(2, 2));
            view.Rubberband.Update(new Point(9, 9));
            view.Rubberband.Update(new Point(6, 6));
            ImageX copy = view.Rubberband.Copy();
            view.Rubberband.Stop();

            Assert.Equal(new Size(2, 2), new Size(copy.Width, copy.Height));
            Assert.Equal(Color.Red.ToArgb(), Pixel(copy, 0, 0).ToArgb());
            Assert.Equal(Color.Blue.ToArgb(), Pixel(copy, 1, 1).ToArgb());

            view.Rubberband.Clear();
            // After Clear there is no band, so Copy throws ImageXViewException.
            Assert.Throws<ImageXViewException>(() => view.Rubberband.Copy());
        }
    }

    [Fact]
    public void Touch_RefusesOutOfRangeValuesAndKeepsSettingsPerView()
    {
        using (Container container = new Container())
        {
            ImageXView view = new ImageXView(container);
            ImageXView other = new ImageXView(container);
            Touch touch = view.Touch;
            // Both rotation angles are checked on set: 90.5 and -0.1 are refused here, and 90.0 is
            // accepted below. Cast enum values the property does not accept are refused too.
            Assert.Throws<ArgumentOutOfRangeException>(() => touch.ImageRotationMinimumAngle = 90.5);
            Assert.Throws<ArgumentOutOfRangeException>(() => touch.ImageRotationTriggerAngle = -0.1);
            Assert.Throws<ArgumentOutOfRangeException>(() => touch.Mode = (TouchMode)4);
            Assert.Throws<ArgumentOutOfRangeException>(() => touch.GestureOccurringEventsFiringMode = (FireGestureOccurringEvent)2);

            touch.ImageRotationTriggerAngle = 90.0;
            touch.Mode = TouchMode.Disabled;
            touch.GestureOccurringEventsFiringMode = FireGestureOccurringEvent.ContinuouslyThroughoutTheLifetimeOfTheGesture;
            Assert.Equal(90.0, touch.ImageRotationTriggerAngle);
            Assert.Equal(TouchMode.Disabled, touch.Mode);
            Assert.Equal(FireGestureOccurringEvent.ContinuouslyThroughoutTheLifetimeOfTheGesture, touch.GestureOccurringEventsFiringMode);
            // Settings are kept per view: the other view on the same container still has the
            // default GesturesEnabled.
            Assert.Equal(TouchMode.GesturesEnabled, other.Touch.Mode);
            Assert.False(touch.IsDeviceAvailable);

            view.Dispose();
            // The Touch object outlives its view. Once the view is disposed, its setters fail with
            // ErrorInvalidHandle.
            Assert.Equal(Result.ErrorInvalidHandle, Assert.Throws<ImageXViewException>(() => touch.ImagePanningEnabled = false).Result);
        }
    }
}

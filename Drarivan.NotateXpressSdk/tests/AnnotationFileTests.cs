/*
 * Checks that annotations survive saving and loading through files, byte arrays and memory
 * streams. Loads and saves that cannot succeed must raise the SDK's typed exceptions, carrying the
 * worker's result numbers. A DIB is built by hand in unmanaged memory so that the image element's
 * data can be compared byte for byte after the round trip. The round-trip tests save with one
 * component and load with a fresh one, so only the saved data links the two. Temporary files get
 * unique names under the temp folder.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Drarivan.NotateXpressSdk;
using Xunit;

// WinForms and GDI+ under Mono are not safe to drive from several test threads at once.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Drarivan.NotateXpressSdk.Tests
{
	public class AnnotationFileTests
	{
		// A packed 24-bit DIB (header + bottom-up rows), as ImageTool.DibHandle takes and gives it.
		static IntPtr MakeDib(Color[] pixels, int width)
		{
			// Rows are padded to a multiple of 4 bytes: for width 2, 6 bytes round up to 8, so the
			// 2-by-2 image takes 40 + 16 bytes.
			int height = pixels.Length / width, stride = (width * 3 + 3) & ~3;
			var bytes = new byte[40 + stride * height];
			// Header fields are written at their BITMAPINFOHEADER offsets: size 40, width, height,
			// one plane, 24 bits and image size. Compression and the remaining fields stay 0.
			BitConverter.GetBytes(40).CopyTo(bytes, 0);
			BitConverter.GetBytes(width).CopyTo(bytes, 4);
			BitConverter.GetBytes(height).CopyTo(bytes, 8);
			BitConverter.GetBytes((short)1).CopyTo(bytes, 12);
			BitConverter.GetBytes((short)24).CopyTo(bytes, 14);
			BitConverter.GetBytes(stride * height).CopyTo(bytes, 20);
			for (int i = 0; i < pixels.Length; i++)
			{
				// Pixels are given top row first, but rows are stored bottom-up with each pixel as
				// blue, green, red. Pixel 2, the first of the second row in a 2-by-2 image, lands
				// at 40 + 0 * 8 + 0 = 40.
				int at = 40 + (height - 1 - i / width) * stride + i % width * 3;
				bytes[at] = pixels[i].B; bytes[at + 1] = pixels[i].G; bytes[at + 2] = pixels[i].R;
			}
			// The caller owns this block and frees it with FreeHGlobal.
			IntPtr dib = Marshal.AllocHGlobal(bytes.Length);
			Marshal.Copy(bytes, 0, dib, bytes.Length);
			return dib;
		}

		/// <summary>
		/// Width and height are read back from the header, and the copy has the same length MakeDib
		/// wrote, so two DIBs compare as plain byte arrays.
		/// </summary>
		static byte[] DibBytes(IntPtr dib)
		{
			int width = Marshal.ReadInt32(dib, 4), height = Marshal.ReadInt32(dib, 8);
			var bytes = new byte[40 + ((width * 3 + 3) & ~3) * height];
			Marshal.Copy(dib, bytes, 0, bytes.Length);
			return bytes;
		}

		/// <summary>
		/// A fresh GUID name keeps separate runs and tests from sharing a file.
		/// </summary>
		static string TempFile() => Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".nxa");

		/// <summary>
		/// Flattens every layer's elements into one array, for tests that do not care which layer
		/// holds them.
		/// </summary>
		static Element[] Elements(NotateXpress nx) =>
			nx.Layers.Cast<Layer>().SelectMany(l => l.Elements.Cast<Element>()).ToArray();

		[Fact]
		public void TextStampAndImageComeBackFromAnAnnotationFile()
		{
			string path = TempFile();
			IntPtr dib = MakeDib(new[] { Color.Red, Color.Lime, Color.Blue, Color.White }, 2);
			// The bytes are taken before the DIB is handed to the element, for the comparison
			// after loading.
			byte[] dibBytes = DibBytes(dib);
			try
			{
				using (var nx = new NotateXpress())
				{
					var layer = new Layer();
					nx.Layers.Add(layer);
					layer.Elements.Add(new TextTool
					{
						Text = "#1234", TextFont = new Font("Arial", 14f, FontStyle.Bold), TextColor = Color.Red,
						TextJustification = TextJustification.Center, UserString = "sayi", UserLong = 7,
						BoundingRectangle = new Rectangle(10, 20, 100, 30)
					});
					layer.Elements.Add(new StampTool
					{
						Text = "Onaylandi", TextFont = new Font("Arial", 10f, FontStyle.Italic), TextColor = Color.Blue,
						UserString = "paraf", UserLong = 8, BoundingRectangle = new Rectangle(200, 40, 80, 20)
					});
					layer.Elements.Add(new ImageTool
					{
						DibHandle = dib, FillColor = Color.Yellow, TransparentColor = Color.White,
						UserString = "imza", UserLong = 9, BoundingRectangle = new Rectangle(50, 300, 48, 48)
					});
					// The saving component is disposed before loading, so the second component
					// sees only what the file holds.
					nx.Layers.SaveToFile(path, new SaveOptions());
				}

				// as modAnnotAktar reads a page file
				using (var nx = new NotateXpress())
				{
					// The mapping dimensions are set before Clear and the load, and must read back
					// unchanged after both.
					nx.SetImageMappingDimensions(612, 792);
					nx.Layers.Clear();
					nx.Layers.FromFile(path, new LoadOptions { PreserveWangLayers = false, UnicodeMode = true, AnnType = AnnotationType.Unknown });
					nx.GetImageMappingDimensions(out int width, out int height);
					Assert.Equal((612, 792), (width, height));

					Element[] elements = Elements(nx);
					var text = elements.OfType<TextTool>().Single();
					Assert.Equal("#1234", text.Text);
					Assert.Equal(new Font("Arial", 14f, FontStyle.Bold), text.TextFont);
					Assert.Equal(Color.Red.ToArgb(), text.TextColor.ToArgb());
					Assert.Equal(TextJustification.Center, text.TextJustification);
					Assert.Equal(("sayi", 7), (text.UserString, text.UserLong));
					Assert.Equal(new Rectangle(10, 20, 100, 30), text.BoundingRectangle);

					var stamp = elements.OfType<StampTool>().Single();
					Assert.Equal("Onaylandi", stamp.Text);
					Assert.Equal(new Font("Arial", 10f, FontStyle.Italic), stamp.TextFont);
					Assert.Equal(Color.Blue.ToArgb(), stamp.TextColor.ToArgb());
					Assert.Equal(("paraf", 8), (stamp.UserString, stamp.UserLong));
					Assert.Equal(new Rectangle(200, 40, 80, 20), stamp.BoundingRectangle);

					var image = elements.OfType<ImageTool>().Single();
					Assert.Equal(Color.Yellow.ToArgb(), image.FillColor.ToArgb());
					Assert.Equal(Color.White.ToArgb(), image.TransparentColor.ToArgb());
					Assert.Equal(("imza", 9), (image.UserString, image.UserLong));
					Assert.Equal(new Rectangle(50, 300, 48, 48), image.BoundingRectangle);
					IntPtr copy = image.DibHandle;
					// Reading DibHandle gives a different block from the one that was set, and the
					// reader frees it. Here copy and again are freed below, and the original is
					// freed in finally.
					Assert.NotEqual(dib, copy);
					Assert.Equal(dibBytes, DibBytes(copy));
					// an element already in a layer takes a DIB as well
					image.DibHandle = copy;
					IntPtr again = image.DibHandle;
					Assert.Equal(dibBytes, DibBytes(again));
					Marshal.FreeHGlobal(again);
					Marshal.FreeHGlobal(copy);
				}
			}
			finally
			{
				Marshal.FreeHGlobal(dib);
				File.Delete(path);
			}
		}

		[Fact]
		public void OneLayerRoundTripsThroughAByteArray()
		{
			byte[] bytes;
			using (var nx = new NotateXpress())
			{
				var first = new Layer { Name = "first" };
				var second = new Layer { Name = "second" };
				nx.Layers.Add(first);
				nx.Layers.Add(second);
				second.Elements.Add(new TextTool { Text = "only this", BoundingRectangle = new Rectangle(1, 2, 30, 40) });
				first.Elements.Add(new TextTool { Text = "not this", BoundingRectangle = new Rectangle(5, 5, 10, 10) });
				// With AllLayers false, SaveLayer picks the layer, so the first layer's element
				// must not come back.
				bytes = nx.Layers.SaveToByteArray(new SaveOptions { AllLayers = false, SaveLayer = second });
			}
			using (var nx = new NotateXpress())
			{
				// With AllLayers false, FromByteArray returns the single layer it loaded, under
				// its saved name.
				Layer layer = nx.Layers.FromByteArray(bytes, new LoadOptions { AllLayers = false });
				Assert.Equal("second", layer.Name);
				Assert.Single(nx.Layers);
				var text = layer.Elements.Cast<Element>().OfType<TextTool>().Single();
				Assert.Equal("only this", text.Text);
				Assert.Equal(new Rectangle(1, 2, 30, 40), text.BoundingRectangle);
			}
		}

		// the saved streams read from their start, and a stream over those bytes loads
		[Fact]
		public void AnnotationsRoundTripThroughMemoryStreams()
		{
			byte[][] saved;
			using (var nx = new NotateXpress())
			{
				var layer = new Layer();
				nx.Layers.Add(layer);
				layer.Elements.Add(new TextTool { Text = "stream", BoundingRectangle = new Rectangle(1, 2, 30, 40) });
				// BinaryReader reads from the current position, so the full Length comes back only
				// if each stream is handed over at position 0.
				saved = new[] { nx.Layers.SaveToMemoryStream(new SaveOptions()), nx.Layers.SaveToThumbnailAnnotationStream(new SaveOptions()) }
					.Select(s => new BinaryReader(s).ReadBytes((int)s.Length)).ToArray();
			}
			foreach (var bytes in saved)
				using (var nx = new NotateXpress())
				{
					// Both forms, the plain stream and the thumbnail stream, load into a fresh
					// component.
					nx.Layers.FromMemoryStream(new MemoryStream(bytes), new LoadOptions());
					Assert.Equal("stream", Elements(nx).OfType<TextTool>().Single().Text);
				}
		}

		[Fact]
		public void AFileThatIsNoAnnotationFileIsRefused()
		{
			string path = TempFile();
			// The file is short text that is not in the saved format.
			File.WriteAllText(path, "<Annots PageWidth=\"612\" />");
			try
			{
				using (var nx = new NotateXpress())
				{
					Assert.Throws<InvalidAnnotationFileException>(() => nx.Layers.FromFile(path, new LoadOptions()));
					// A refused load adds no layer.
					Assert.Empty(nx.Layers);
				}
			}
			finally
			{
				File.Delete(path);
			}
		}

		[Fact]
		public void AFileHoldsAllLayersOnly()
		{
			string path = TempFile();
			using (var nx = new NotateXpress())
			{
				var layer = new Layer();
				nx.Layers.Add(layer);
				// A file save needs all layers. Asking for one throws SaveFileOneLayerException
				// with the Error_FileOneLayer number and writes no file.
				var ex = Assert.Throws<SaveFileOneLayerException>(() => nx.Layers.SaveToFile(path, new SaveOptions { AllLayers = false, SaveLayer = layer }));
				Assert.Equal((int)NotateXpressResult.Error_FileOneLayer, ex.Number);
				Assert.False(File.Exists(path));
			}
		}

		[Fact]
		public void AWorkerErrorBecomesItsTypedException()
		{
			using (var nx = new NotateXpress())
			{
				// A fresh temp name that was never written is a missing file, which surfaces as
				// FileOpenException carrying Error_FileOpen.
				var ex = Assert.Throws<FileOpenException>(() => nx.Layers.FromFile(TempFile(), new LoadOptions()));
				Assert.Equal((int)NotateXpressResult.Error_FileOpen, ex.Number);
			}
		}

		[Fact]
		public void TheFormsComponentBindsToAWindowAndLoadsIntoIt()
		{
			string path = TempFile();
			using (var saver = new NotateXpress())
			{
				var layer = new Layer();
				saver.Layers.Add(layer);
				layer.Elements.Add(new TextTool { Text = "window", BoundingRectangle = new Rectangle(0, 0, 20, 10) });
				saver.Layers.SaveToFile(path, new SaveOptions());
			}
			// as frmAktar.Designer.vb and frmAktar.vb set it up
			using (var components = new Container())
			using (var view = new Control())
			{
				// The component is created with the container and left to it, with no using block
				// of its own.
				var nx = new NotateXpress(components)
				{
					AllowPaint = true, FontScaling = FontScaling.Normal, ImagXpressLoad = false, ImagXpressSave = false,
					InteractMode = AnnotationMode.Interactive, LineScaling = LineScaling.Normal, MultiLineEdit = false,
					RecalibrateXdpi = -1, RecalibrateYdpi = -1, ToolTipTimeEdit = 0, ToolTipTimeInteractive = 0
				};
				Assert.Equal(AnnotationMode.Interactive, nx.InteractMode);
				nx.Layers.Clear();
				// Reading view.Handle creates the control's window. The load goes into the bound
				// component, and ClientDisconnect unbinds it before the control is disposed.
				nx.ClientWindow = view.Handle;
				nx.Layers.FromFile(path, new LoadOptions { AnnType = AnnotationType.NotateXpress });
				Assert.Equal("window", Elements(nx).OfType<TextTool>().Single().Text);
				nx.ClientDisconnect();
			}
			File.Delete(path);
		}
	}
}

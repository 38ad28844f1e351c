/*
 * End-to-end tests that build documents from small in-memory bitmaps, save them to temporary
 * files, and then check either the raw PDF text or pixels rendered by the external pdftoppm tool.
 * MakeBitmap supplies a known image, Save writes it out, Text reads the file back as one char per
 * byte, and Render turns a page into a Bitmap or null on failure. Further tests call
 * PDFImage.CreateImageData and SaveInDocument directly, or set PDFColor properties, and inspect
 * the results without a whole document. The rendering tests need pdftoppm on the path.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using GARSALIX.Image2PDF;
using GARSALIX.Image2PDF.Colors;
using GARSALIX.Image2PDF.Security;
using GARSALIX.Image2PDF.Images;
using GARSALIX.Image2PDF.Utils;
using Xunit;

public class PDFDocumentTests
{
	// A 4 x 2 ARGB bitmap: red left half, blue right half, bottom right pixel transparent.
	static Bitmap MakeBitmap()
	{
		Bitmap bitmap = new Bitmap(4, 2, PixelFormat.Format32bppArgb);
		for (int x = 0; x < 4; x++)
			for (int y = 0; y < 2; y++)
				bitmap.SetPixel(x, y, x < 2 ? Color.Red : Color.Blue);
		// Alpha 0 makes pixel (3,1) fully transparent while its RGB stays blue.
		bitmap.SetPixel(3, 1, Color.FromArgb(0, 0, 0, 255));
		return bitmap;
	}

	static string Save(PDFDocument document)
	{
		// A fresh GUID name in the temp folder keeps tests that run in parallel from writing to
		// the same file.
		string path = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".pdf");
		document.Save(path);
		return path;
	}

	static string Text(string path)
	{
		// ISO-8859-1 maps every byte to exactly one char, so binary stream data cannot break
		// decoding and string searches see the file byte for byte.
		return Encoding.GetEncoding("iso-8859-1").GetString(File.ReadAllBytes(path));
	}

	// Renders one page at 72 dpi with poppler; returns null when pdftoppm fails.
	static Bitmap Render(string path, string userPassword, int page = 1)
	{
		string prefix = path + "-page";
		// At 72 dpi one PDF point is one pixel, so a 40 by 20 point page renders as a 40 by 20
		// image; -singlefile makes the output name the prefix plus ".png" with no page number.
		ProcessStartInfo info = new ProcessStartInfo("pdftoppm", (userPassword == null ? "" : "-upw " + userPassword + " ") + "-f " + page + " -l " + page + " -png -r 72 -singlefile \"" + path + "\" \"" + prefix + "\"");
		info.UseShellExecute = false;
		info.RedirectStandardError = true;
		Process process = Process.Start(info);
		// Stderr is read to the end before WaitForExit so that a full redirect pipe cannot block
		// the child process.
		process.StandardError.ReadToEnd();
		process.WaitForExit();
		// A nonzero exit, as with a missing or wrong password, gives null, which the encryption
		// test relies on.
		if (process.ExitCode != 0)
			return null;
		using (FileStream png = File.OpenRead(prefix + ".png"))
			return new Bitmap(png);
	}

	[Fact]
	public void CreateFromImageSavesAPageOfTheGivenSizeShowingTheBitmap()
	{
		Bitmap bitmap = MakeBitmap();
		ImageConversionOptions options = new ImageConversionOptions();
		options.PageWidth = 40;
		options.PageHeight = 20;
		PDFDocument document = PDFDocument.CreateFromImage(bitmap, options);
		string path = Save(document);
		document.Dispose();

		// The 4 by 2 bitmap is stretched over 40 by 20 points, so each source pixel covers a 10 by
		// 10 block: (5,5) falls on source pixel (0,0), which is red, and (25,5) falls on source
		// pixel (2,0), which is blue.
		Bitmap page = Render(path, null);
		Assert.Equal(new Size(40, 20), page.Size);
		Assert.Equal(Color.Red.ToArgb(), page.GetPixel(5, 5).ToArgb());
		Assert.Equal(Color.Blue.ToArgb(), page.GetPixel(25, 5).ToArgb());
		// The caller's bitmap is still usable after Dispose.
		Assert.Equal(Color.Red.ToArgb(), bitmap.GetPixel(0, 0).ToArgb());
	}

	[Fact]
	public void DocumentInformationLandsInTheInfoDictionary()
	{
		PDFDocument document = PDFDocument.CreateFromImage(MakeBitmap(), new ImageConversionOptions());
		document.DocumentInformation.Title = "Map";
		document.DocumentInformation.Creator = "Mapdraw";
		string text = Text(Save(document));
		// Info strings are expected as hex strings of their ASCII bytes.
		Assert.Contains("/Title <4D6170>", text);
		Assert.Contains("/Creator <4D617064726177>", text);
	}

	[Fact]
	public void InfoDatesAreWrittenInUtc()
	{
		string text = Text(Save(PDFDocument.CreateFromImage(MakeBitmap(), new ImageConversionOptions())));
		// 17 is the length of "/CreationDate (D:", so the substring is the 14 digits for
		// yyyyMMddHHmmss that follow it.
		string date = text.Substring(text.IndexOf("/CreationDate (D:") + 17, 14);
		DateTime written = DateTime.ParseExact(date, "yyyyMMddHHmmss", CultureInfo.InvariantCulture);
		// Comparing against UtcNow with a two-minute tolerance would fail in any time zone away
		// from UTC if local time were written.
		Assert.True(Math.Abs((DateTime.UtcNow - written).TotalMinutes) < 2);
	}

	[Fact]
	public void ViewerPreferencesAndLayoutAreWrittenToTheCatalog()
	{
		PDFDocument document = PDFDocument.CreateFromImage(MakeBitmap(), new ImageConversionOptions());
		document.ViewerPreferences.HideToolbar = true;
		document.ViewerPreferences.PageLayout = PageLayout.OneColumn;
		document.ViewerPreferences.DisplayMode = DisplayMode.DisplayThumbs;
		string text = Text(Save(document));
		Assert.Contains("/HideToolbar true", text);
		// DisplayThumbs is expected to become /PageMode /UseThumbs, on the line directly after
		// /PageLayout.
		Assert.Contains("/PageLayout /OneColumn\n/PageMode /UseThumbs", text);
	}

	[Fact]
	public void UserPasswordIsNeededToOpenTheEncryptedDocument()
	{
		PDFDocument document = PDFDocument.CreateFromImage(MakeBitmap(), new ImageConversionOptions());
		document.DocumentInformation.Title = "Map";
		document.SecurityManager = new PDFSecurityManager();
		document.SecurityManager.UserPassword = Encoding.ASCII.GetBytes("secret");
		string path = Save(document);
		Assert.Contains("/Encrypt ", Text(path));
		// pdftoppm must fail both with no password and with a wrong one, so Render returns null in
		// each case.
		Assert.Null(Render(path, null));
		Assert.Null(Render(path, "wrong"));
		Assert.Equal(Color.Red.ToArgb(), Render(path, "secret").GetPixel(100, 100).ToArgb());
	}

	[Fact]
	public void SaveReportsProgressUpToAHundred()
	{
		PDFDocument document = PDFDocument.CreateFromImage(MakeBitmap(), new ImageConversionOptions());
		float last = 0;
		document.SaveProgress += (sender, e) => last = e.Progress;
		Save(document);
		// Only the last reported value is kept, so this checks that the final event reports
		// exactly 100.
		Assert.Equal(100f, last);
	}

	[Fact]
	public void PageSizeIsWrittenWithAPointOnADecimalCommaLocale()
	{
		CultureInfo culture = Thread.CurrentThread.CurrentCulture;
		// de-DE formats 216.5 as "216,5", so the MediaBox check fails unless numbers are written
		// independently of the culture.
		Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
		try
		{
			ImageConversionOptions options = new ImageConversionOptions();
			options.PageWidth = 216.5f;
			options.PageHeight = 144.25f;
			Assert.Contains("/MediaBox [0 0 216.5 144.25]", Text(Save(PDFDocument.CreateFromImage(MakeBitmap(), options))));
		}
		finally
		{
			// The culture is restored in finally so that a failing assertion does not leave de-DE
			// on this thread for later tests.
			Thread.CurrentThread.CurrentCulture = culture;
		}
	}

	[Fact]
	public void EmbeddedAlphaBecomesASoftMask()
	{
		ImageConversionOptions options = new ImageConversionOptions();
		options.UseEmbeddedAlphaChannel = true;
		options.PageWidth = 40;
		options.PageHeight = 20;
		string path = Save(PDFDocument.CreateFromImage(MakeBitmap(), options));
		// The soft mask must be named in the file; at 10 points per source pixel, (35,15) maps to
		// source pixel (3,1), the transparent one.
		Assert.Contains("/SMask ", Text(path));
		// The transparent bottom right pixel shows the white page.
		Assert.Equal(Color.White.ToArgb(), Render(path, null).GetPixel(35, 15).ToArgb());
	}

	[Fact]
	public void JpegCompressionWritesADctStream()
	{
		ImageConversionOptions options = new ImageConversionOptions();
		options.Compression = ImageCompression.JPEG;
		string path = Save(PDFDocument.CreateFromImage(MakeBitmap(), options));
		Assert.Contains("/Filter /DCTDecode", Text(path));
		// JPEG is lossy, so a pixel in the red left half is checked against loose bounds instead
		// of an exact colour.
		Color color = Render(path, null).GetPixel(50, 400);
		Assert.True(color.R > 200 && color.G < 60 && color.B < 60);
	}

	[Fact]
	public void PdfColorCopyEqualsItsSource()
	{
		PDFColor red = new PDFColor(255, 0, 0);
		// The copy constructor must give a colour that Equals reports as equal to its source.
		Assert.True(red.Equals(new PDFColor(red)));
	}

	[Fact]
	public void NegativeYellowIsClampedAndUpdatesRgb()
	{
		PDFColor red = new PDFColor(255, 0, 0);
		// Setting yellow below 0 must leave it at 0, and the RGB side must follow, with Blue
		// becoming 255.
		red.Yellow = -1f;
		Assert.Equal(0f, red.Yellow);
		Assert.Equal(255, red.Blue);
	}

	[Fact]
	public void StartAndEndFrameMakeOnePagePerFrame()
	{
		// A 4 x 2 GIF whose first frame is red and second green.
		byte[] gif = { 0x47, 0x49, 0x46, 0x38, 0x39, 0x61, 0x04, 0x00, 0x02, 0x00, 0x80, 0x00, 0x00, 0xFF, 0x00, 0x00, 0x00, 0xFF, 0x00, 0x21, 0xFF, 0x0B,
			0x4E, 0x45, 0x54, 0x53, 0x43, 0x41, 0x50, 0x45, 0x32, 0x2E, 0x30, 0x03, 0x01, 0x00, 0x00, 0x00, 0x21, 0xF9, 0x04, 0x00, 0x00, 0x00, 0x00, 0x00,
			0x2C, 0x00, 0x00, 0x00, 0x00, 0x04, 0x00, 0x02, 0x00, 0x00, 0x02, 0x07, 0x04, 0x41, 0x10, 0x04, 0x41, 0x10, 0x05, 0x00, 0x21, 0xF9, 0x04, 0x00,
			0x00, 0x00, 0x00, 0x00, 0x2C, 0x00, 0x00, 0x00, 0x00, 0x04, 0x00, 0x02, 0x00, 0x00, 0x02, 0x07, 0x0C, 0xC3, 0x30, 0x0C, 0xC3, 0x30, 0x05, 0x00, 0x3B };
		ImageConversionOptions options = new ImageConversionOptions();
		// StartFrame 0 and EndFrame 1 take both frames, inclusive at each end, and yield one page
		// per frame, checked as pages 1 and 2.
		options.StartFrame = 0;
		options.EndFrame = 1;
		string path = Save(PDFDocument.CreateFromImage(new Bitmap(new MemoryStream(gif)), options));
		Assert.Equal(Color.Red.ToArgb(), Render(path, null, 1).GetPixel(100, 100).ToArgb());
		// Color.Lime is pure green (0, 255, 0), unlike Color.Green.
		Assert.Equal(Color.Lime.ToArgb(), Render(path, null, 2).GetPixel(100, 100).ToArgb());
	}

	[Fact]
	public void GrayscaleIndexedImageIsWrittenAsGrayForColorOutput()
	{
		PDFImage image = new PDFImage(null, "", null, new Bitmap(2, 2, PixelFormat.Format8bppIndexed), null, null, null);
		image.Grayscale = true;
		foreach (ColorFormat output in new[] { ColorFormat.RGB, ColorFormat.CMYK })
		{
			// For either output format, a grayscale image is expected to stay /DeviceGray with a
			// [0.0 1.0] decode range, and the inflated data holds one byte per pixel: 4 bytes for
			// 2 by 2.
			PDFImageData data = image.CreateImageData(output);
			Assert.Equal("/DeviceGray", data.ColorSpace);
			Assert.Equal("[0.0 1.0]", data.Decode);
			Assert.Equal(4, PDFStreamHelper.Decode(data.ImageBytes, "/FlateDecode").Length);
		}
	}

	// A DCX file holding one 8 x 2 page; a wrong signature makes it no DCX file.
	static string WriteDcx(int signature)
	{
		string path = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".dcx");
		using (BinaryWriter writer = new BinaryWriter(File.Create(path)))
		{
			// The three int32 values are the signature, the offset 12 of the only page (right
			// after this table), and 0, which ends the offset list.
			writer.Write(signature);
			writer.Write(12);
			writer.Write(0);
			// PCX header: bounds 0,0 to 7,1, one plane of one byte per line; then the two lines.
			writer.Write(new byte[] { 10, 5, 1, 1, 0, 0, 0, 0, 7, 0, 1, 0 });
			// Twelve header bytes plus 53 zero bytes put the plane count at offset 65 and the
			// bytes-per-line short at 66; the 60 zero bytes that follow fill out the 128-byte PCX
			// header.
			writer.Write(new byte[53]);
			writer.Write((byte)1);
			writer.Write((short)1);
			writer.Write(new byte[60]);
			// Both line bytes are below 0xC0, so the run-length decoder reads each one as a single
			// literal byte.
			writer.Write(new byte[] { 0x0F, 0x3C });
		}
		return path;
	}

	[Fact]
	public void DcxFrameBeyondThePageCountUsesTheLastPage()
	{
		string path = WriteDcx(987654321);
		PDFImage image = new PDFImage(new PDFDocument(), path, null, null, null, null, null);
		// Frame 1 lies past the file's only page, which is frame 0.
		image.TiffSelectFrame = 1;
		// A width of 8 comes from the PCX bounds: 7 - 0 + 1.
		Assert.Equal(8, image.CreateImageData(ColorFormat.RGB).ImageWidth);
		// The clamp keeps the frame it chose, so the beyond-the-end frame is set again.
		image.TiffSelectFrame = 1;
		MemoryStream output = new MemoryStream();
		int id = 1;
		image.SaveInDocument(output, ref id);
		Assert.Contains("/Width 8\n", Encoding.ASCII.GetString(output.ToArray()));
	}

	[Fact]
	public void DcxFileWithAWrongSignatureIsAnError()
	{
		PDFImage image = new PDFImage(new PDFDocument(), WriteDcx(12345), null, null, null, null, null);
		int id = 1;
		// A wrong signature must raise PDFException both when saving and when creating image data.
		Assert.Throws<PDFException>(() => image.SaveInDocument(new MemoryStream(), ref id));
		Assert.Throws<PDFException>(() => image.CreateImageData(ColorFormat.RGB));
	}

	[Fact]
	public void EncryptedCcittImageSavesTheSameTwice()
	{
		PDFDocument document = new PDFDocument();
		document.SecurityManager = new PDFSecurityManager();
		document.SecurityManager.UserPassword = Encoding.ASCII.GetBytes("secret");
		document.SecurityManager.DocumentID = Guid.NewGuid().ToByteArray();
		// In this test the document ID is set before calculateHashes, and both are set before
		// saving, so the image is saved with encryption on.
		document.SecurityManager.calculateHashes(null);
		byte[] rows = { 0x0F, 0x00, 0x1F, 0x30, 0x80, 0x00, 0x00, 0xFF };
		PDFImage image = new PDFImage(document, "", null, null, CCITTEncoder.Encode(rows, 16, 4), null, null);
		image.CCITTImageWidth = 16;
		image.CCITTImageHeight = 4;
		MemoryStream first = new MemoryStream(), second = new MemoryStream();
		int id = 5;
		image.SaveInDocument(first, ref id);
		// The id is reset because SaveInDocument advances it through ref; with equal starting ids,
		// equal bytes show that the first save left nothing behind that changes the second.
		id = 5;
		image.SaveInDocument(second, ref id);
		Assert.Equal(first.ToArray(), second.ToArray());
	}

	[Fact]
	public void CmykColorKeyMaskMatchesTheCmykPixels()
	{
		Bitmap bitmap = new Bitmap(2, 2, PixelFormat.Format8bppIndexed);
		ColorPalette palette = bitmap.Palette;
		palette.Entries[0] = Color.FromArgb(0, 200, 100, 50);
		bitmap.Palette = palette;
		PDFDocument document = new PDFDocument();
		document.GrayscaleOutput = ColorFormat.CMYK;
		PDFImage image = new PDFImage(document, "", null, bitmap, null, null, null);
		PDFImageData data = image.CreateImageData(ColorFormat.CMYK);
		// In CMYK output the transparent palette entry becomes these four bytes, and the
		// colour-key mask pairs each component with itself as both minimum and maximum, so only
		// that exact colour is masked out.
		Assert.Equal(new byte[] { 0, 127, 191, 55 }, PDFStreamHelper.Decode(data.ImageBytes, "/FlateDecode").Take(4));
		Assert.Equal("[0 0 127 127 191 191 55 55]", data.Mask);
		MemoryStream output = new MemoryStream();
		int id = 1;
		image.SaveInDocument(output, ref id);
		// The same colour-key array must appear in the saved image dictionary as /Mask.
		Assert.Contains("/Mask [0 0 127 127 191 191 55 55]\n", Encoding.ASCII.GetString(output.ToArray()));
	}
}

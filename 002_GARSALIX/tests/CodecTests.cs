/*
 * Unit tests for the low-level codec and parsing helpers, each comparing one call against fixed
 * bytes or a count: CCITT Group 4 encoding, LZW and Flate decoding through PDFStreamHelper.Decode,
 * big-endian integer writes, literal string decoding and enumerating page kids more than once. The
 * tests share no state.
 */
using System.IO;
using System.Text;
using GARSALIX.Image2PDF;
using GARSALIX.Image2PDF.Contents;
using GARSALIX.Image2PDF.Utils;
using Xunit;

public class CodecTests
{
	[Fact]
	public void CcittGroup4EncodesPassVerticalAndHorizontalModes()
	{
		// 16 x 4 pixels, 1 = black; the bytes were checked by rendering them with poppler and
		// Ghostscript as /CCITTFaxDecode /K -1.
		byte[] rows = { 0x0F, 0x00, 0x1F, 0x30, 0x80, 0x00, 0x00, 0xFF };
		byte[] expected = { 0x36, 0xEA, 0x5F, 0x82, 0x2B, 0x51, 0x3E, 0x28, 0x00, 0x80, 0x08 };
		// A width of 16 makes each row two bytes, so the eight input bytes hold exactly the four
		// rows.
		Assert.Equal(expected, CCITTEncoder.Encode(rows, 16, 4));
	}

	[Fact]
	public void LzwDecodeReadsThePdfReferenceExample()
	{
		byte[] encoded = { 0x80, 0x0B, 0x60, 0x50, 0x22, 0x0C, 0x0C, 0x85, 0x01 };
		byte[] expected = { 45, 45, 45, 45, 45, 65, 45, 45, 45, 66 };
		Assert.Equal(expected, PDFStreamHelper.Decode(encoded, "/LZWDecode"));
	}

	[Fact]
	public void FlateStreamHasZlibHeaderAndAdler32AndInflatesBack()
	{
		byte[] data = Encoding.ASCII.GetBytes("Wikipedia");
		// With null and 0 as the last two arguments, the output must be a plain zlib stream: the
		// header first, Adler-32 big-endian in the last four bytes, and inflating back to the
		// input.
		byte[] deflated = PDFStreamHelper.DeflateAndEncrypt(data, null, 0);
		Assert.Equal(new byte[] { 0x78, 0x9C }, new[] { deflated[0], deflated[1] });
		// Adler-32 of "Wikipedia" is 11E60398.
		Assert.Equal(new byte[] { 0x11, 0xE6, 0x03, 0x98 }, new[] { deflated[deflated.Length - 4], deflated[deflated.Length - 3], deflated[deflated.Length - 2], deflated[deflated.Length - 1] });
		Assert.Equal(data, PDFStreamHelper.Decode(deflated, "/FlateDecode"));
	}

	[Fact]
	public void WriteBigEndianKeepsTheLowOrderBytes()
	{
		MemoryStream stream = new MemoryStream();
		// Only the given count of low-order bytes is written, most significant first: 0x010203
		// with 3 gives 01 02 03, so the three calls join to give 1 through 6.
		PDFStreamHelper.WriteBigEndian(stream, 0x010203, 3);
		PDFStreamHelper.WriteBigEndian(stream, 0x0405, 2);
		PDFStreamHelper.WriteBigEndian(stream, 0x06, 1);
		Assert.Equal(new byte[] { 1, 2, 3, 4, 5, 6 }, stream.ToArray());
	}

	[Fact]
	public void LiteralStringKeepsBalancedParentheses()
	{
		// The outer parentheses delimit the literal and are dropped, while the balanced inner pair
		// is kept without escapes.
		byte[] decoded = PDFDataConverter.DecodeStringLiteral(Encoding.ASCII.GetBytes("(a(b)c)"));
		Assert.Equal("a(b)c", Encoding.ASCII.GetString(decoded));
	}

	[Fact]
	public void KidsCanBeEnumeratedTwice()
	{
		PageEnumerator kids = new PageEnumerator();
		kids.Add(new PageCatalog(new PDFDocument()));
		kids.Add(new PageCatalog(new PDFDocument()));
		int count = 0;
		foreach (object kid in kids)
			count++;
		foreach (object kid in kids)
			count++;
		// Two kids over two passes give 4; an enumerator that could be walked only once would give
		// 2.
		Assert.Equal(4, count);
	}
}

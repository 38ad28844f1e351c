/*
 * Options for PDF output: viewer display mode, image compression, page layout, and a PDF version
 * whose values are the version digits without the dot.
 */
namespace GARSALIX.Image2PDF
{
	public enum DisplayMode
	{
		DisplayNone , DisplayOutlines , DisplayThumbs , DisplayFullScreen
	}

	public enum ImageCompression
	{
		Deflate , JPEG
	}

	public enum PDFVersion
	{
		Version13 = 13 , Version14 = 14 , Version15 = 15 , Version16 = 16
	}

	public enum PageLayout
	{
		SinglePage , OneColumn , TwoColumnLeft , TwoColumnRight
	}

}

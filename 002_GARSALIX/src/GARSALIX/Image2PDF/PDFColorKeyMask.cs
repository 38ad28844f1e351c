using GARSALIX.Image2PDF.Colors;

namespace GARSALIX.Image2PDF
{
	/// <summary>
	/// Masks out the pixels whose colour lies between LowColor and HighColor (/Mask [low high ...]).
	/// </summary>
	internal class PDFColorKeyMask : PDFImageMask
	{
		private PDFColor lowColor;
		private PDFColor highColor;

		internal PDFColorKeyMask(PDFColor lowColor, PDFColor highColor)
		{
			this.lowColor = lowColor;
			this.highColor = highColor;
		}

		internal PDFColor LowColor
		{
			get { return lowColor; }
		}

		internal PDFColor HighColor
		{
			get { return highColor; }
		}
	}
}

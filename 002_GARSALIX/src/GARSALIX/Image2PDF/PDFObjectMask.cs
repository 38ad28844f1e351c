namespace GARSALIX.Image2PDF
{
	/// <summary>
	/// Masks with another image object, referenced under /Mask.
	/// </summary>
	internal class PDFObjectMask : PDFImageMask
	{
		private PDFImage maskObject;

		internal PDFImage MaskObject
		{
			get { return maskObject; }
			set { maskObject = value; }
		}
	}
}

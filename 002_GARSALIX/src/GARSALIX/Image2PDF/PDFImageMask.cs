namespace GARSALIX.Image2PDF
{
	/// <summary>
	/// Base of the masks an image can carry in its SMask property.
	/// </summary>
	internal class PDFImageMask : PDFBaseObject
	{
	}
}

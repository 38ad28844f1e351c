namespace GARSALIX.Image2PDF
{
	/// <summary>
	/// An object mask whose image gives each pixel's opacity, referenced under /SMask.
	/// </summary>
	internal class PDFSoftMask : PDFObjectMask
	{
	}
}

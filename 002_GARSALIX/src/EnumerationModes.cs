/// <summary>
/// This enum determines which objects will be saved in a document.
/// </summary>
internal enum SaveAreaFilter 
{
	/// <summary>
	/// Save all objects in the document.
	/// </summary>
	AllObjects,
	/// <summary>
	/// Save only shared objects.
	/// </summary>
	SharedObjects , 
	/// <summary>
	/// Save only objects that are not shared.
	/// </summary>
	NonSharedObjects	
} ;
/// <summary>
/// This enum determines the Color format for the elements
/// </summary>
internal enum ColorFormat 
{
	/// <summary>
	/// Elements are in RGB format
	/// </summary>
	RGB , 
	/// <summary>
	/// Elements are in CMYK format
	/// </summary>
	CMYK , 
	/// <summary>
	/// Elements are in Grayscale format
	/// </summary>
	Grayscale
}

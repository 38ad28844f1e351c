namespace GARSALIX.Image2PDF.Security
{
	/// <summary>
	/// enum EncryptionKeySize
	/// used for setting encryption key size
	/// </summary>
	public enum EncryptionKeySize
	{
		/// <summary>
		/// Use40BitKey is zero, so an unset key size means 40 bits.
		/// </summary>
		Use40BitKey , 
		Use128BitKey
	}
}

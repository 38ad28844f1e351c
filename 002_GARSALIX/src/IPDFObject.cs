internal enum CompressionStrategy 
{
	Default , Filtered , HuffmanOnly
}	

/// <summary>
/// A minimal writer surface. Position must report the byte offset used in cross-reference entries.
/// </summary>
internal interface IPdfWriter
{
	long				Position { get ; }
	void							Flush();
	void							WriteByte( int p0 );
	void							Write( byte[] p0 );
	void							Write( byte[] p0 , int p1 , int p2 ) ;
}

/// <summary>
/// A compression strategy choice, plus a minimal byte-writing contract that also reports its
/// current output position.
/// </summary>
internal enum CompressionStrategy 
{
	Default , Filtered , HuffmanOnly
}	

internal interface IPdfWriter
{
	long				Position { get ; }
	void							Flush();
	void							WriteByte( int value );
	void							Write( byte[] buffer );
	void							Write( byte[] buffer , int offset , int count ) ;
}

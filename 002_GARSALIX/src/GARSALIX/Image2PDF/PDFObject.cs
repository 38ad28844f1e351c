using System;
using System.IO;
using System.Text;
using GARSALIX.Image2PDF.Contents;
using GARSALIX.Image2PDF.Utils;

namespace GARSALIX.Image2PDF
{
	/// <summary>
	/// An indirect object: besides the base's numbering, it keeps the offset where it was written
	/// and the string encoders used by the dictionaries.
	/// </summary>
	public class PDFObject : PDFBaseObject
	{
		internal long		streamOffset = 0 ;
		internal bool		isObjectSaved = false ;
		internal Stream		lastSaveObjectStream = null ;
		internal bool		isXrefSaved = false ;
		internal Stream		lastSaveXrefStream = null ;

		internal PDFObject() : base()
		{
		}

		/// <summary>
		/// Takes the caller's next object number and records where the object starts. SaveObject,
		/// SaveInDocument and CreatePdfForObject are the same step under the names their
		/// subclasses use.
		/// </summary>
		internal virtual void	WriteObject( Stream writer , ref int nObjectNumber )
		{
			objectID = nObjectNumber ++ ;
			streamOffset = writer.Position ;
		}

		internal virtual void	SaveObject( Stream pdfStream , ref int nObjectNumber )
		{
			WriteObject( pdfStream , ref nObjectNumber ) ;
		}

		internal virtual void	SaveInDocument( Stream outStream , ref int currentObjID )
		{
			WriteObject( outStream , ref currentObjID ) ;
		}

		internal virtual void	CreatePdfForObject( Stream baseStream , ref int nObjectNumber )
		{
			WriteObject( baseStream , ref nObjectNumber ) ;
		}

		internal virtual void	WriteCrossReferenceEntry( Stream writer )
		{
			writeStringToStream( writer , streamOffset.ToString( "0000000000" ) + " 00000 n \n" ) ;
		}

		internal virtual void	WriteXref( Stream outStream )
		{
			WriteCrossReferenceEntry( outStream ) ;
		}

		internal long	getRealObjectID()
		{
			return objectID ;
		}

		/// <summary>
		/// Hex digits of the text: UTF-16 big endian when unicode is set, else one byte per character.
		/// </summary>
		internal string	encodeStringUnicode( string text , bool unicode )
		{
			return encodeByteArrayAsHex( unicode ? Encoding.BigEndianUnicode.GetBytes( text ) : PDFStreamHelper.ToBytes( text ) ) ;
		}

		internal string	encodeByteArrayAsHex( byte[] data )
		{
			return PDFDataConverter.ToHex( data ) ;
		}

		/// <summary>
		/// A random key of 20 hex digits, safe inside a PDF name.
		/// </summary>
		internal static string	Generate20ByteKey()
		{
			return Guid.NewGuid().ToString( "N" ).Substring( 0 , 20 ) ;
		}
	}
}

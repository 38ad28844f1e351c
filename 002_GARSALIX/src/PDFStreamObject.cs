/*
 * A PDF stream object: a dictionary header with optional /Filter and /Type, a /Length, and the raw
 * Data bytes, which are passed through the document's encryption before being written. It can be
 * written in two ways. WriteObject numbers the object from a running counter and skips a stream it
 * has already been written to. SaveObject runs once per save session and records the object's
 * written byte count as a cross-reference entry in the document.
 */
using System;
using System.IO;
using System.Text;
using GARSALIX.Image2PDF;
using GARSALIX.Image2PDF.Utils;

internal class PDFStreamObject : WritableObject
{
	#region Fields and constructors
	/// <summary>
	/// Body bytes; null writes an empty stream with /Length 0.
	/// </summary>
	private	byte[]			m_streamData = null ;
	/// <summary>
	/// An empty string means no /Filter entry; any other text is written verbatim after "/Filter ".
	/// </summary>
	private string			m_sFilter = "" ;
	private string			m_sEncodingName = "" ;
	private string			m_sType = "" ;

	public	PDFStreamObject() : base() 
	{
	}
	#endregion

	#region Properties

	public byte[]			Data
	{
		get
		{
			return m_streamData ;
		}
		set
		{
			m_streamData = value ;
		}
	}

	public string			Filter
	{
		get
		{
			return m_sFilter ;
		}
		set
		{
			m_sFilter = value ;
		}
	}

	public string			EncodingName
	{
		get
		{
			return m_sEncodingName ;
		}
		set
		{
			m_sEncodingName = value ;
		}
	}

	public string			ObjectType
	{
		get
		{
			return m_sType ;
		}
		set
		{
			m_sType = value ;
		}
	}

	#endregion

	#region OLD IPDFObject Implementation
	
	/// <summary>
	/// The base call takes nObjectNumber as this object's ID, increments it, records the start
	/// offset and marks the object written to this stream.
	/// </summary>
	internal override void	WriteObject( Stream writer, ref int nObjectNumber)
	{
		// Writing twice to the same stream would duplicate the object, so a repeat call returns
		// without consuming an object number.
		if ( isWritten && writer == contentStream ) 
			return ;

		// calls the base class method for assigning an object ID
		base.WriteObject ( writer , ref nObjectNumber ) ;

		StringBuilder		sb = new StringBuilder() ;			

		sb.AppendFormat( "{0} 0 obj\n<<\n" , objectID ) ;

		if ( m_sFilter != "" )
			sb.AppendFormat( "/Filter {0}\n" , m_sFilter ) ;

		// The value "CloseLayer" is held in ObjectType but is never emitted as /Type.
		if ( m_sType != "" && m_sType != "CloseLayer" )
			sb.AppendFormat( "/Type {0}\n" , m_sType ) ;

		// /Length is taken from Data as stored, before the encryption step below.
		if ( m_streamData != null ) 
			sb.AppendFormat( "/Length {0}\n" , m_streamData.Length);
		else
			sb.Append( "/Length 0\n" ) ;

		sb.Append(">>\nstream\n");
		
		// convert string to byte array
		WriteString( writer , sb.ToString() ) ;

		if ( m_streamData != null )
		{
			// The object number and generation 0 are handed to PDFStreamHelper.Encrypt with the
			// document's security manager, and whatever bytes it returns are written as the body.
			byte[] content = PDFStreamHelper.Encrypt( document.SecurityManager , ( int )objectID , 0 , m_streamData ) ;
			writer.Write( content , 0 , content.Length ) ;
		}
		
		WriteString( writer , "\nendstream\nendobj\n" ) ;
	}

	/// <summary>
	/// This function saves the current object to a given file
	/// </summary>
	/// <param name="pdfStream">The filestream to write to</param>
	protected internal override void SaveObject(PDFDocument doc, Stream pdfStream) 
	{
		// Each save session writes this object at most once, even if several pages reference it.
		if ( IsSaved( doc.SaveSessionId ) )
			return ;

		base.SaveObject ( doc, pdfStream ) ;
		
		System.Text.StringBuilder sb = new System.Text.StringBuilder();

		sb.AppendFormat("{0} 0 obj\n<<\n", objectID ) ;

		if (m_sFilter != "")
			sb.AppendFormat("/Filter {0}\n", m_sFilter) ;

		if (m_sType != "" && m_sType != "CloseLayer")
			sb.AppendFormat("/Type {0}\n", m_sType) ;		
	
		if (m_streamData != null) 
			sb.AppendFormat("/Length {0}\n",m_streamData.Length);
		else
			sb.Append("/Length 0\n");					

		sb.Append(">>\nstream\n");

		// Get the stream position and save it (before writing object info)		
		long nPos1 = pdfStream.Position ;			 
		
		// write data to the file
		WriteObjectToStream(pdfStream , sb);

		if ( m_streamData != null ) 
		{				
			byte[] content = PDFStreamHelper.Encrypt( doc.SecurityManager , ( int )objectID , 0 , m_streamData ) ;
			pdfStream.Write( content , 0 , content.Length ) ;
		}			

		// write stream data to the file
		WriteObjectToStream(pdfStream , "\nendstream\nendobj\n");

		// nPos1 was taken before the header was written, so the difference covers the header, body
		// and "endstream endobj" trailer together.
		long nPos2 = pdfStream.Position ;			

		// populate the crossReferenceList list			
		doc.AddCrossReferenceEntry( objectID , nPos2 - nPos1) ;
	}
	#endregion
}

/*
 * The base for PDF objects written in a single pass. WriteObject takes the next number from a
 * running counter as the object's ID, records where the object starts, marks it written and
 * remembers the stream. WriteCrossReferenceEntry then writes the 20-byte cross-reference line for
 * that offset, at most once per stream. Subclasses call the base WriteObject before emitting their
 * own bytes.
 */
using System;
using System.IO;
using System.Text;
using GARSALIX.Image2PDF;

internal class WritableObject:PDFBaseObject
{
	#region Fields and constructors

	protected int					streamOffset ;
	protected int					lastOffset ;
	protected bool					isWritten = false ;
	protected bool					identifierChanged = false ;
	protected Guid					identifier = Guid.NewGuid() ;
	protected Stream				contentStream = null ;
	protected Stream				outputStream = null ;
	protected bool					hasEntry = false ;
	protected PDFDocument			document = null ;

	internal WritableObject() : base() 
	{
		streamOffset = 0 ;
	}

	#endregion

	internal bool	IsWritten
	{
		get
		{
			return isWritten ;
		}
		set
		{
			isWritten = value ;
		}
	}

	/// <summary>
	/// A written object matches any identifier.
	/// </summary>
	internal bool	MatchesIdentifier( Guid id )
	{
		return id == identifier || isWritten ;
	}

	internal Guid	Identifier
	{
		set
		{
			identifier = value ;
		}
	}

	internal Stream	ContentStream
	{
		get
		{
			return contentStream ;
		}
		set
		{
			contentStream = value ;
		}
	}

	internal Stream	OutputStream
	{
		get
		{
			return outputStream ;
		}
		set
		{
			outputStream = value ;
		}
	}

	internal bool	HasEntry
	{
		get
		{
			return hasEntry ;
		}
		set
		{
			hasEntry = value ;
		}
	}

	internal int	StreamOffset
	{
		get
		{
			return streamOffset ;
		}
		set
		{
			streamOffset = value ;
		}
	}

	internal int	LastOffset
	{
		get
		{
			return lastOffset ;
		}
		set
		{
			lastOffset = value ;
		}
	}

	internal PDFDocument	Document
	{
		get
		{
			return document ;
		}
		set
		{
			document = value ;
		}
	}

	internal virtual	void	AssignObjectNumber(ref int objectNumber)
	{
		objectID = objectNumber ;
		objectNumber = objectNumber + 1 ;
	}

	internal virtual	bool	IsContainer()
	{
		return false ;
	}

	internal virtual	void	WriteObject( Stream writer, ref int nObjectNumber )
	{			
		ObjectID = nObjectNumber ;
		nObjectNumber = nObjectNumber + 1 ; 					

		// The position is stored as an int.
		StreamOffset = (int)writer.Position ;
		
		isWritten = true ;

		contentStream = writer ;
	}

	internal virtual 	void	WriteCrossReferenceEntry( Stream writer )
	{
		// This guard keeps each object to one cross-reference line per output stream.
		if ( hasEntry && writer == outputStream )
			return ;

		StringBuilder		sb = new StringBuilder( 20 ) ;

		// An offset of 1234 gives "0000001234 00000 n " plus a line feed: 20 bytes.
		sb.AppendFormat( "{0:0000000000} 00000 n \n" , StreamOffset ) ;

		WriteString( writer , sb.ToString() ) ;

		outputStream = writer ;
		hasEntry = true ;
	}

	/// <summary>
	/// Records whether the identifier actually changed before replacing it; the return value is
	/// always 0.
	/// </summary>
	internal virtual int	UpdateIdentifier( Guid id )
	{
		identifierChanged = ( id != identifier ) ;
		identifier = id ;

		return 0 ;
	}


	protected void	WriteString( Stream writer , string str )
	{			
		writer.Write( System.Text.Encoding.UTF8.GetBytes( str ) , 0 , str.Length ) ;
	}
}

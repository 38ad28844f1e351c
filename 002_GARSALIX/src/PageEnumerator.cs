using System;
using System.Collections;

/// <summary>
/// Enumerator over child catalogs. It serves as its own enumerator, so only one enumeration can be
/// active at a time.
/// </summary>
internal sealed class PageEnumerator : IEnumerator, IEnumerable
{
	#region Fields and constructor
	private int m_iterator ;
	private	ArrayList		m_arList ;

	public		PageEnumerator() : base()
	{
		m_iterator		= -1 ;
		m_arList = new ArrayList() ;
	}
	#endregion

	public int			Count
	{
		get
		{
			return m_arList.Count ;
		}
	}

	// Current Object and MoveNext and Reset are implementations of IEnumerator
	public object		Current
	{
		get
		{
			return m_arList[ m_iterator ] ;
		}
	}

	public bool			MoveNext()
	{
		// At the end the cursor stays on the last item; GetEnumerator resets it for the next
		// enumeration.
		if ( m_iterator + 1 >= m_arList.Count || m_arList.Count == 0 )
			return false ;

		m_iterator ++ ;
		return true ;
	}

	public void Reset()
	{
		m_iterator = -1 ;
	}

	// Implementation of IEnumerable
	public IEnumerator GetEnumerator()
	{
		Reset() ;
		return this ;
	}

	internal void Add( PageCatalog pdfPage )
	{
		m_arList.Add( pdfPage ) ;
	}
}

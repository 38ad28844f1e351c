using System;
using System.IO;
using System.Security;
using System.Text;
using System.Security.Cryptography;

namespace GARSALIX.Image2PDF.Security
{
	/// <summary>
	/// This class implements RC4 encryption
	/// </summary>
	public class PDFSecurityManager :PDFObject
	{
		#region Fields
		/// <summary>
		/// Object Flags
		/// </summary>
		private long									m_lngFlags=0;

		//Password and key variables
		private byte[]									m_objUserPassword = null;
		private byte[]									m_objOwnerPassword=null;
		private byte[]									m_objKey;
		private	byte[]									m_objBuffer=new byte[32] {0x28,0xBF,0x4E,0x5E,0x4E,0x75,0x8A,0x41,0x64,0x00,
													0x4E,0x56,0xFF,0xFA,0x01,0x08,0x2E,0x2E,0x00,0xB6,
													0xD0,0x68,0x3E,0x80,0x2F,0x0C,0xA9,0xFE,0x64,0x53,
													0x69,0x7A};
		
		// RC4 state table
		private byte[]									m_objECBCode=new byte[256];
		private byte[]									m_objUserHash=new byte[32],m_objOwnerHash=new byte[32];
		private EncryptionKeySize						m_enmKeySize;

		private MD5CryptoServiceProvider				m_objMD5CryptoProvider;

		//Document ID
		private byte[]									m_objDocumentID;

		//Permission flags
		private bool									m_blnPrint=true;
		private bool									m_blnModifyDocument=true,m_blnExtractContent=true;
		private bool									m_blnInteractiveEdit=true,m_blnModifyAnnotations=true;
		private bool									m_blnFillInForm=true,m_blnAccessibilityExtractContent=true;
		private bool									m_blnFaithfullPrint=true,m_blnAssembleDocument=true;

		//Padded user and owner passwords
		private byte[]									m_objKeyBuffer=new byte[32];
		private byte[]									m_objOwnerKeyBuffer=new byte[32];
		private int										m_intKeyLength;
		#endregion

		#region CONSTRUCTION
		/// <summary>
		/// Creates a new PDF Security Manager with default settings
		/// </summary>
		public PDFSecurityManager():base()
		{
			m_blnPrint = m_blnFaithfullPrint = m_blnModifyDocument = m_blnAssembleDocument = m_blnExtractContent = m_blnAccessibilityExtractContent =
			m_blnModifyAnnotations = m_blnFillInForm = m_blnInteractiveEdit	= true;
			m_objUserPassword = null;
			m_objOwnerPassword = null;
			m_enmKeySize= EncryptionKeySize.Use128BitKey;
		}

		#endregion

		#region Public Class Properties
		/// <summary>
		/// Gets or sets the User Password
		/// </summary>
		public byte[] UserPassword
		{
			get{return m_objUserPassword;}
			set{m_objUserPassword = value;}
		}

		/// <summary>
		/// Gets or sets the Owner Password
		/// </summary>
		public byte[] OwnerPassword
		{
			get{return m_objOwnerPassword;}
			set{m_objOwnerPassword = value;}
		}

		/// <summary>
		/// Gets or sets the key length for encryption
		/// </summary>
		public EncryptionKeySize KeySize
		{
			get{return m_enmKeySize;}
			set{m_enmKeySize = value;}
		}


		/// <summary>
		/// Gets or sets permission to print the document
		/// </summary>
		public bool AllowPrint
		{
			get{return m_blnPrint;}
			set{m_blnPrint = value;}
		}

		/// <summary>
		/// Gets or sets permission to print the document in full quality
		/// </summary>
		public bool FullQualityPrint
		{
			get{return m_blnFaithfullPrint;}
			set{m_blnFaithfullPrint = value;}
		}

		/// <summary>
		/// gets or sets permission to modify the document
		/// </summary>
		public bool AllowModifyDocument
		{
			get{return m_blnModifyDocument;}
			set{m_blnModifyDocument = value;}
		}


		/// <summary>
		/// gets or sets permission to perform interactive editing in the document
		/// </summary>
		public bool AllowInteractiveEdit
		{
			get{return m_blnInteractiveEdit;}
			set{m_blnInteractiveEdit = value;}
		}

		/// <summary>
		/// gets or sets permission to Fill in form fields including signature fields.
		/// </summary>
		public bool AllowFormsFill
		{
			get{return m_blnFillInForm;}
			set{m_blnFillInForm = value;}
		}

		/// <summary>
		/// Gets Or sets permission to assemble the document - insert, rotate or delete
		/// </summary>
		public bool AllowAssembleDocument
		{
			get{return m_blnAssembleDocument;}
			set{m_blnAssembleDocument = value;}
		}

		/// <summary>
		/// Gets or sets the permission to extract text and graphics from the document
		/// </summary>
		public bool AllowExtractContent
		{
			get{return m_blnExtractContent;}
			set{m_blnExtractContent = value;}
		}

		/// <summary>
		/// Gets or sets permission to extract text and graphics from the document
		/// for use in accessibility purposes
		/// </summary>
		public bool AllowAccessibilityExtractContent
		{
			get{return m_blnAccessibilityExtractContent;}
			set{m_blnAccessibilityExtractContent = value;}
		}

		#endregion

		#region Internal Class Properties
		/// <summary>
		/// gets Encoded P value
		/// </summary>
		internal long P
		{
			get{return m_lngFlags;}
			set{m_lngFlags = value;}
		}

		/// <summary>
		/// Gets the Permission Flags
		/// </summary>
		internal long Permissions
		{
			get
			{
				if(m_lngFlags==0)
				{
					long lngFlags = 4294963392L;//Reserved bits set, permission bits cleared
					if(m_blnPrint) 
					{
						lngFlags += 4;
						if(m_blnFaithfullPrint) 
							lngFlags += 2048;
					}
					if(m_blnModifyDocument) lngFlags +=8;
					if(m_blnExtractContent) lngFlags +=16;
					if(m_blnInteractiveEdit) lngFlags +=32;
					if(m_blnFillInForm) lngFlags +=256;
					if(m_blnAccessibilityExtractContent) lngFlags +=512;
					if(m_blnAssembleDocument) lngFlags+=1024;
					return lngFlags;
				}
				return m_lngFlags;
			}
		}

		/// <summary>
		/// Gets or sets the Document ID
		/// </summary>
		internal byte[] DocumentID
		{
			get{return m_objDocumentID;}
			set{m_objDocumentID = value;}
		}

		/// <summary>
		/// Gets the User Encrypted password
		/// </summary>
		internal byte[] UserEncryptedPassword
		{
			get{return m_objUserHash;}
		}

		/// <summary>
		/// Calculates the owner hash key and User hash key
		/// </summary>
		/// <param name="objOwnerEntry">an existing owner hash, or null to calculate it</param>
		internal void calculateHashes(byte [] objOwnerEntry)
		{	
			m_objMD5CryptoProvider= new MD5CryptoServiceProvider();
			padUserPassword();
			prepareOwnerEncryptionKey(objOwnerEntry);
			prepareUserEncryptionKey();
			prepareUserHash();
			if (m_enmKeySize == EncryptionKeySize.Use128BitKey)
			{
				m_intKeyLength = 16;
				return;
			}
			m_intKeyLength = 10;
		}
		#endregion

		#region Private Methods
		/// <summary>
		/// Pad the user password and the owner password
		/// </summary>
		private void padUserPassword()
		{
			if(m_objUserPassword==null)
				System.Array.Copy(m_objBuffer,0,m_objKeyBuffer,0,32);
			else
			{
				System.Array.Copy(m_objUserPassword, 0, m_objKeyBuffer, 0,Math.Min(
					m_objUserPassword.Length,32));
				if(m_objUserPassword.Length<32)
					System.Array.Copy(m_objBuffer,0,m_objKeyBuffer,m_objUserPassword.Length,32-m_objUserPassword.Length);
			}

			if(m_objOwnerPassword==null || m_objOwnerPassword.Length==0)
				System.Array.Copy(m_objKeyBuffer,0,m_objOwnerKeyBuffer,0,32);
			else
			{
				System.Array.Copy(m_objOwnerPassword, 0, m_objOwnerKeyBuffer, 0,Math.Min(
					m_objOwnerPassword.Length,32));
				if(m_objOwnerPassword.Length<32)
					System.Array.Copy(m_objBuffer,0,m_objOwnerKeyBuffer,m_objOwnerPassword.Length,32-m_objOwnerPassword.Length);
			}
		}

		/// <summary>
		/// Prepares the Encryption key for the user
		/// </summary>
		private void prepareUserEncryptionKey()
		{
			byte[] objHashBuffer;
			m_objKey = new byte[m_enmKeySize==EncryptionKeySize.Use128BitKey?16:5];
			MemoryStream objEncryptMemStrm = new MemoryStream();
			objEncryptMemStrm.Write(m_objKeyBuffer, 0, m_objKeyBuffer.Length);
			objEncryptMemStrm.Write(m_objOwnerHash, 0, m_objOwnerHash.Length);

			long lng=this.Permissions;
			byte[] permissions = new byte[4]{
												(byte)lng,
												(byte)(lng>>8), 
												(byte)(lng>>16), 
												(byte)(lng>>24)
											};

			objEncryptMemStrm.Write(permissions, 0, 4);
			objEncryptMemStrm.Write(m_objDocumentID, 0, m_objDocumentID.Length);
			objHashBuffer = m_objMD5CryptoProvider.ComputeHash(objEncryptMemStrm.ToArray());

			if (m_enmKeySize == EncryptionKeySize.Use128BitKey)
			{
				for (int j = 0; j < 50; j++)
					objHashBuffer = m_objMD5CryptoProvider.ComputeHash(objHashBuffer);
			}

			System.Array.Copy(objHashBuffer, 0, m_objKey, 0, m_objKey.Length);
		}

		/// <summary>
		/// Prepares the Owner Encryption Key
		/// </summary>
		/// <param name="objOwnerEntry">an existing owner hash, or null to calculate it</param>
		private void prepareOwnerEncryptionKey(byte[] objOwnerEntry)
		{
			if(objOwnerEntry==null)
			{
				byte[]	objPadHash =  m_objMD5CryptoProvider.ComputeHash(m_objOwnerKeyBuffer);
				if (m_enmKeySize == EncryptionKeySize.Use128BitKey)
				{
					for (int j = 0; j < 50; j++)
						objPadHash = m_objMD5CryptoProvider.ComputeHash(objPadHash);
				}
				byte[] objEncryptKey = new byte[m_enmKeySize==EncryptionKeySize.Use128BitKey?16:5];
				Array.Copy(objPadHash, 0, objEncryptKey, 0, objEncryptKey.Length);
				this.prepareKey(objEncryptKey,0,objEncryptKey.Length);
				this.arc4(m_objKeyBuffer, 0, m_objOwnerHash.Length,m_objOwnerHash);
				//Include extra algorithm steps for 128 bit keys
				if (m_enmKeySize == EncryptionKeySize.Use128BitKey)
				{
					for (int i = 1; i < 20; i++)
					{
						for (int j = 0; j < objEncryptKey.Length; j++)
							objEncryptKey[j] = (byte)(objPadHash[j] ^ i);
						prepareKey(objEncryptKey, 0, objEncryptKey.Length);
						arc4(m_objOwnerHash, 0, m_objOwnerHash.Length, m_objOwnerHash);
					}
				}
			}
			else   
				Array.Copy(objOwnerEntry, 0, m_objOwnerHash, 0, m_objOwnerHash.Length);
		}

		/// <summary>
		/// Calculates the User hash from the Encryption Key
		/// </summary>
		private void prepareUserHash()
		{
			if(m_enmKeySize==EncryptionKeySize.Use128BitKey)
			{
				MemoryStream objMemStrm = new MemoryStream();
				objMemStrm.Write(m_objBuffer,0,m_objBuffer.Length);
				objMemStrm.Write(m_objDocumentID, 0,m_objDocumentID.Length);
				byte[] objDigest = m_objMD5CryptoProvider.ComputeHash(objMemStrm.ToArray());
				Array.Copy(objDigest,0,m_objUserHash,0,16);
				prepareKey(m_objKey,0,m_objKey.Length);
				arc4(m_objUserHash,0,m_objUserHash.Length,m_objUserHash);

				for (int i = 1; i < 20; i++)
				{
					for (int j = 0; j < m_objKey.Length; j++)
						objDigest[j] = (byte)(m_objKey[j] ^ i);
					prepareKey(objDigest, 0, m_objKey.Length);
					arc4(m_objUserHash, 0, 16, m_objUserHash);
				}	
				Random objR = new Random();
				for (int i = 16; i < 32; i++)
					m_objUserHash[i] = (byte)objR.Next(256);
				return;
			}
			prepareKey(m_objKey,0,m_objKey.Length);
			arc4(m_objBuffer, 0, m_objBuffer.Length, m_objUserHash);
		}

		/// <summary>
		/// Calculates the encryption key of a single object
		/// </summary>
		/// <param name="objectNumber">the object number</param>
		/// <param name="generationNumber">the generation number</param>
		/// <returns>the object key</returns>
		internal byte[] getObjectKey(int objectNumber, int generationNumber)
		{
			byte[] objSuffix = new byte[5]{
												(byte)objectNumber,
												(byte)(objectNumber>>8),
												(byte)(objectNumber>>16),
												(byte)generationNumber,
												(byte)(generationNumber>>8)
											};
			MemoryStream objMemStrm = new MemoryStream();
			objMemStrm.Write(m_objKey, 0, m_objKey.Length);
			objMemStrm.Write(objSuffix, 0, objSuffix.Length);
			byte[] objDigest = m_objMD5CryptoProvider.ComputeHash(objMemStrm.ToArray());
			byte[] objObjectKey = new byte[m_intKeyLength];
			Array.Copy(objDigest, 0, objObjectKey, 0, m_intKeyLength);
			return objObjectKey;
		}

		/// <summary>
		/// Generates the Key sequence with the key
		/// </summary>
		/// <param name="key">the key</param>
		/// <param name="keyOffset">the offset of the key</param>
		/// <param name="keyLength">the length of the key</param>
		internal void prepareKey(byte[] key, int keyOffset, int keyLength) 
		{
			int intSeqIndex = 0;
			int intKeyIndex = 0;


			for (int i = 0; i < 256; i++) 
			{
				m_objECBCode[i] = (byte)i;
			}

			byte m_tmp;
			for (int i = 0; i < 256; i++) 
			{
				intKeyIndex = (key[intSeqIndex + keyOffset] +
					m_objECBCode[i] + intKeyIndex) & 0xFF;
				m_tmp = m_objECBCode[i];
				m_objECBCode[i] = m_objECBCode[intKeyIndex];
				m_objECBCode[intKeyIndex] = m_tmp;
				intSeqIndex = (intSeqIndex + 1) % keyLength;    
			}
		}

		/// <summary>
		/// Performs the RC4 Cryptographic operation
		/// </summary>
		/// <param name="p_dIn">the input data</param>
		/// <param name="p_iOffset">the offset of the input data</param>
		/// <param name="p_iLen">the number of bytes to process</param>
		/// <param name="p_dOut">the output buffer</param>
		internal void arc4(byte[] p_dIn, int p_iOffset, int p_iLen, byte[] p_dOut) 
		{
			
			p_iLen += p_iOffset;
			int x = 0;
			int intkeyIx = 0;
			byte m_Temp;
			for(int i = p_iOffset; i < p_iLen; i++) 
			{    
				x = (x + 1) & 0xFF;
				intkeyIx = (m_objECBCode[x] + intkeyIx) & 0xFF;
				m_Temp = m_objECBCode[x];
				m_objECBCode[x] = m_objECBCode[intkeyIx];
				m_objECBCode[intkeyIx] = m_Temp;
				p_dOut[i - p_iOffset] = (byte)(p_dIn[i] ^ m_objECBCode[(m_objECBCode[x] +
					m_objECBCode[intkeyIx]) & 0xFF]);
			}
		}

		/// <summary>
		/// Checks the user password against the stored user hash
		/// </summary>
		/// <param name="objUserEntry">the stored user hash</param>
		/// <param name="objOwnerEntry">the stored owner hash</param>
		/// <returns>true if the password is valid</returns>
		internal bool authenticateUserPassword(byte[] objUserEntry, byte[] objOwnerEntry)
		{
			this.calculateHashes(objOwnerEntry);
			bool valid = true;
			int iLength = (m_enmKeySize==EncryptionKeySize.Use128BitKey?16:32);
			for (int i = 0; i <iLength; i++)
			{
				if (objUserEntry[i] != m_objUserHash[i])
				{
					valid = false;
					break;
				}
			}	
			return valid;
		}

		/// <summary>
		/// Recovers the user password with the owner password and authenticates it
		/// </summary>
		/// <param name="objUserEntry">the stored user hash</param>
		/// <param name="objOwnerEntry">the stored owner hash</param>
		/// <returns>true if the password is valid</returns>
		internal bool authenticateOwnerPassword(byte[] objUserEntry, byte[] objOwnerEntry)
		{
			m_objMD5CryptoProvider= new MD5CryptoServiceProvider();
			padUserPassword();
			byte[] objPadHash =  m_objMD5CryptoProvider.ComputeHash(m_objOwnerKeyBuffer);
			if (m_enmKeySize == EncryptionKeySize.Use128BitKey)
			{
				for (int j = 0; j < 50; j++)
					objPadHash = m_objMD5CryptoProvider.ComputeHash(objPadHash);
			}
			byte[] objEncryptKey = new byte[m_enmKeySize==EncryptionKeySize.Use128BitKey?16:5];
			Array.Copy(objPadHash, 0, objEncryptKey, 0, objEncryptKey.Length);
			byte[] objGenuineUserPassword = new byte[32];
				
			//Include the extra step in RC4 if the key size is 128 bits
			if(m_enmKeySize==EncryptionKeySize.Use40BitKey)
			{
				prepareKey(objEncryptKey,0,objEncryptKey.Length);
				arc4(objOwnerEntry,0,objOwnerEntry.Length,objGenuineUserPassword);
			}
			else
			{
				Array.Copy(objOwnerEntry,0,objGenuineUserPassword,0,objGenuineUserPassword.Length);
				for (int i = 19; i >= 0; i--)
				{
					for (int j = 0; j < objEncryptKey.Length; j++)
						objEncryptKey[j] = (byte)(objPadHash[j] ^ i);
					prepareKey(objEncryptKey, 0, objEncryptKey.Length);
					arc4(objGenuineUserPassword, 0, objGenuineUserPassword.Length, objGenuineUserPassword);
				}
			}
			m_objUserPassword = objGenuineUserPassword;
			return authenticateUserPassword(objUserEntry,objOwnerEntry);	
		}
		#endregion		
		
		#region Override Methods
		/// <summary>
		/// Creates the Pdf Text for the encryption object
		/// </summary>
		internal override void CreatePdfForObject(Stream baseStream, ref int objectNumber)
		{
			base.CreatePdfForObject (baseStream, ref objectNumber);
			int keyBits, encReversion, pwReversion;
			if (this.m_enmKeySize ==EncryptionKeySize.Use128BitKey)
			{
				keyBits = 128;
				encReversion = 2;
				pwReversion = 3;
			}
			else  //40 bits
			{
				keyBits = 40;
				encReversion = 1;
				pwReversion = 2;
			}


			StringBuilder objPdf= new StringBuilder();
			objPdf.AppendFormat("{0} 0 obj\n<<\n/Filter /Standard\n/V {1}\n/Length {2}\n" +
								"/R {3}\n/O <{4}>\n/U <{5}>\n/P {6}\n>>\nendobj\n",
					objectID,
					encReversion,
					keyBits, 
					pwReversion,
					encodeByteArrayAsHex(m_objOwnerHash),
					encodeByteArrayAsHex(m_objUserHash),
					(int)Permissions);

			writeStringToStream(baseStream, objPdf.ToString());
		}

		
		/// <summary>
		/// Saves the PdfObject to the stream
		/// </summary>
		/// <param name="doc">the pdf document object containing this object</param>
		/// <param name="pdfStream">the pdf stream to save the object to</param>
		override protected internal void SaveObject(PDFDocument doc, Stream pdfStream)
		{
			if (IsSaved(doc.SaveSessionId))
				return;

			//call the base SavePDFObject function - essential
			base.SaveObject(doc,pdfStream);

			int keyBits, encReversion, pwReversion;
			if (this.m_enmKeySize ==EncryptionKeySize.Use128BitKey)
			{
				keyBits = 128;
				encReversion = 2;
				pwReversion = 3;
			}
			else  //40 bits
			{
				keyBits = 40;
				encReversion = 1;
				pwReversion = 2;
			}


			StringBuilder objPdf= new StringBuilder();
			objPdf.AppendFormat("{0} 0 obj\n<<\n/Filter /Standard\n/V {1}\n/Length {2}\n" +
				"/R {3}\n/O <{4}>\n/U <{5}>\n/P {6}\n>>\nendobj\n",
				objectID,
				encReversion,
				keyBits, 
				pwReversion,
				encodeByteArrayAsHex(m_objOwnerHash),
				encodeByteArrayAsHex(m_objUserHash),
				(int)Permissions);

			long startPos = pdfStream.Position;
			WriteObjectToStream(pdfStream, objPdf);
			long endPos = pdfStream.Position;
			doc.AddCrossReferenceEntry(this.objectID, (endPos - startPos));
		}
		#endregion
	}

}

/*
 * Builds the PDF document information dictionary (title, author, subject, keywords, creator,
 * producer, creation and modification dates) and writes it as one indirect object. Four text
 * fields default to empty strings, and the timestamp is captured in UTC when the instance is
 * created. Two SaveObject overloads produce the same dictionary text. One reads the security
 * manager from the document given to the constructor and writes with writeStringToStream. The
 * other takes the document as an argument, writes at most once per save session, and reports the
 * written byte count through AddCrossReferenceEntry. Each overload writes readable values when
 * there is no security manager and otherwise encrypts every value with a key derived from this
 * object's number.
 */
using System;
using System.Globalization;
using System.Text;
using System.IO;
using GARSALIX.Image2PDF.Utils;

namespace GARSALIX.Image2PDF
{
    /// <summary>
    /// This class stores information about document.
    /// </summary>
    public class PDFDocumentInformation : PDFObject
    {
        /// <summary>
        /// Reference to PDF document.
        /// </summary>
        private PDFDocument pdfDocument;
        /// <summary>
        /// Gets or sets the name of the person who created the document.
        /// </summary>
        private string author = "";
        /// <summary>
        /// Gets or sets the title of the document.
        /// </summary>
        private string title = "";
        /// <summary>
        /// Gets or sets the subject of the document.
        /// </summary>
        private string subject = "";
        /// <summary>
        /// Gets or sets information about keywords.
        /// </summary>
        private string keywords = "";
        /// <summary>
        /// Gets or sets creator name of the document
        /// </summary>
        private string creator = "Image2PDF 1.0.0.0 (http://www.vendor.example/)";
        /// <summary>
        /// Gets or sets the producer name of the document.
        /// </summary>
        private string producer = "Image2PDF 1.0.0.0 (http://www.vendor.example/)";
        /// <summary>
        /// Gets creation time of the document.
        /// </summary>
        private DateTime creationTime = DateTime.UtcNow;

        /// <summary>
        /// Returns <b>PDFDocumentInformation</b> object initialized
        /// with <i>document</i> parameter.
        /// </summary>
        /// <param name="document">The PDF document.</param>
        internal PDFDocumentInformation(PDFDocument document)
        {
            // The document is kept so that SaveObject(Stream, ref int) can reach its
            // SecurityManager; the other SaveObject overload never reads this field and uses its
            // own argument instead.
            this.pdfDocument = document;
        }

        /// <summary>
        /// Gets reference to PDF document.
        /// </summary>
        /// <returns>Reference to PDFDocument object</returns>
        internal PDFDocument PdfDocument
        {
            get
            {
                return this.pdfDocument;
            }
            // Lets the owning document be replaced after construction; SaveObject(Stream, ref int)
            // uses whichever document is set at the moment it runs.
            set
            {
                this.pdfDocument = value;
            }
        }

        /// <summary>
        /// Gets or sets the author of document.
        /// </summary>
        /// <returns>Author</returns>
        public string Author
        {
            get { return this.author; }
            set { this.author = value; }
        }

        /// <summary>
        /// Gets or sets the document title.
        /// </summary>
        /// <returns>Document title</returns>
        public string Title
        {
            get { return this.title; }
            set { this.title = value; }
        }

        /// <summary>
        /// Gets or sets the document subject.
        /// </summary>
        /// <returns>Subject</returns>
        public string Subject
        {
            get { return this.subject; }
            set { this.subject = value; }
        }

        /// <summary>
        /// Gets or sets the document keywords.
        /// </summary>
        /// <returns>Keywords</returns>
        public string Keywords
        {
            get { return this.keywords; }
            set { this.keywords = value; }
        }

        /// <summary>
        /// Gets or sets the document creator.
        /// </summary>
        /// <returns>Creator name</returns>
        public string Creator
        {
            get { return this.creator; }
            set { this.creator = value; }
        }

        /// <summary>
        /// Gets or sets the document producer.
        /// </summary>
        /// <returns>Producer name</returns>
        public string Producer
        {
            get { return this.producer; }
            set { this.producer = value; }
        }

        /// <summary>
        /// Gets creation time of the document.
        /// </summary>
        /// <returns>Document creation date</returns>
        internal DateTime CreationTime
        {
            // There is no setter, so the value fixed by the field initializer at construction is
            // the one both CreationDate and ModDate are written from.
            get { return this.creationTime; }
        }

        /// <summary>
        /// Serializes object to byte array.
        /// </summary>
        /// <param name="pdfStream">The pdf stream.</param>
        /// <param name="objectNumber">The next object number.</param>
        internal override void SaveObject(Stream pdfStream, ref int objectNumber)
        {
            // Calls the base first so the base can record the object's offset and update the
            // object number before any bytes of this object are written.
            base.SaveObject(pdfStream, ref objectNumber);

            // A new DateTimeFormatInfo is culture-independent, and setting FullDateTimePattern
            // makes ToString("F", dtfi) produce fourteen digits (year, month, day, hour, minute,
            // second) with no separators, which is the digit run that follows "D:" in a PDF date.
            DateTimeFormatInfo dtfi = new DateTimeFormatInfo();
            dtfi.FullDateTimePattern = "yyyyMMddHHmmss";
            // 128 is only the starting capacity; the builder grows as needed when the field values
            // are long.
            StringBuilder objBuilder = new StringBuilder(128);

            bool encodeUnicode;
            string standardHeader;
            // Without a security manager the dictionary is written as readable text; with one,
            // every value is encrypted first, so an entry added to one branch must also be added
            // to the other.
            if (this.pdfDocument.SecurityManager == null)
            {
                // The header always uses generation 0, the same generation later passed to
                // getObjectKey in the encrypted branch; the second format argument supplies the
                // newline for both line breaks.
                objBuilder.AppendFormat("{0} 0 obj{1}<<{1}", this.objectID, "\n");

                // PDFStreamHelper.NeedsUnicode decides per field whether Unicode encoding is used, so each
                // entry can differ from its neighbours.
                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.title);
                // Fields that need Unicode get U+FEFF, the byte order mark, prepended so a reader
                // can tell a UTF-16 string from a single-byte one; other fields get an empty
                // prefix and stay as they are.
                standardHeader = encodeUnicode ? ((char)0xfeff).ToString() : "";
                // The same flag is passed to encodeStringUnicode, and its result is placed between
                // angle brackets, the PDF hex-string delimiters.
                objBuilder.AppendFormat("/Title <{0}>{1}", this.encodeStringUnicode(standardHeader + this.title, encodeUnicode), "\n");

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.author);
                standardHeader = encodeUnicode ? ((char)0xfeff).ToString() : "";
                objBuilder.AppendFormat("/Author <{0}>{1}", this.encodeStringUnicode(standardHeader + this.author, encodeUnicode), "\n");

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.keywords);
                standardHeader = encodeUnicode ? ((char)0xfeff).ToString() : "";
                objBuilder.AppendFormat("/Keywords <{0}>{1}", this.encodeStringUnicode(standardHeader + this.keywords, encodeUnicode), "\n");

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.subject);
                standardHeader = encodeUnicode ? ((char)0xfeff).ToString() : "";
                objBuilder.AppendFormat("/Subject <{0}>{1}", this.encodeStringUnicode(standardHeader + 
                    this.subject, encodeUnicode), "\n");

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.creator);
                standardHeader = encodeUnicode ? ((char)0xfeff).ToString() : "";
                objBuilder.AppendFormat("/Creator <{0}>{1}", this.encodeStringUnicode(standardHeader + this.creator, encodeUnicode), "\n");

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.producer);
                standardHeader = encodeUnicode ? ((char)0xfeff).ToString() : "";
                objBuilder.AppendFormat("/Producer <{0}>{1}", this.encodeStringUnicode(standardHeader + this.producer, encodeUnicode), "\n");

                // The dates are literal strings in parentheses rather than hex strings; the suffix
                // gives a zero-hour offset, which matches the UTC value held in creationTime.
                objBuilder.AppendFormat("/CreationDate (D:{0}-00'00'){1}", this.CreationTime.ToString("F", dtfi), "\n");
                // ModDate repeats the creation time because the class keeps no separate
                // modification time.
                objBuilder.AppendFormat("/ModDate (D:{0}-00'00'){1}", this.CreationTime.ToString("F", dtfi), "\n");
                // Closes the dictionary and the object; the trailing newline separates this object
                // from whatever the stream receives next.
                objBuilder.Append(">>\nendobj\n");

                // The whole object is assembled in memory first, so the stream receives it in one
                // call.
                this.writeStringToStream(pdfStream, objBuilder.ToString());
            }
            else
            {
                // Values that do not need Unicode become bytes through the Windows-1252 code page.
                // Unicode values are encoded with Encoding.Unicode after U+FEFF is prepended, so
                // the mark becomes the first two bytes of the array.
                Encoding encoding = Encoding.GetEncoding("windows-1252");
                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.title);
                // An empty field yields a zero-length array, which still passes through prepareKey
                // and arc4 below with a length of 0.
                byte[] title = encodeUnicode ? Encoding.Unicode.GetBytes((char)0xfeff + this.title) : encoding.GetBytes(this.title);

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.author);
                byte[] author = encodeUnicode ? Encoding.Unicode.GetBytes((char)0xfeff + this.author) : encoding.GetBytes(this.author);

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.subject);
                byte[] subject = encodeUnicode ? Encoding.Unicode.GetBytes((char)0xfeff + this.subject) : encoding.GetBytes(this.subject);

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.keywords);
                byte[] keywords = encodeUnicode ? Encoding.Unicode.GetBytes((char)0xfeff + this.keywords) : encoding.GetBytes(this.keywords);

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.creator);
                byte[] creator = encodeUnicode ? Encoding.Unicode.GetBytes((char)0xfeff + this.creator) : encoding.GetBytes(this.creator);

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.producer);
                byte[] producer = encodeUnicode ? Encoding.Unicode.GetBytes((char)0xfeff + this.producer) : encoding.GetBytes(this.producer);

                // The whole date string, including the "D:" prefix and the offset suffix, is built
                // before encryption because in this branch the prefix is encrypted together with
                // the digits. ASCII is enough since every character is a digit, a letter, a colon,
                // a minus sign or an apostrophe.
                byte[] creationTime = Encoding.ASCII.GetBytes("D:" + this.CreationTime.ToString("F", dtfi) + "-00'00'");

                // One key, derived from this object's number and generation 0, is used for all
                // seven values.
                byte[] tempKey = this.pdfDocument.SecurityManager.getObjectKey((int)this.getRealObjectID(), 0);

                // prepareKey is called again before every arc4 call, so each value starts from a
                // freshly prepared key instead of continuing from the previous value's state.
                this.pdfDocument.SecurityManager.prepareKey(tempKey, 0, tempKey.Length);
                // The same array is passed as source and destination, so after this call title
                // holds encrypted bytes rather than the plaintext.
                this.pdfDocument.SecurityManager.arc4(title, 0, title.Length, title);

                this.pdfDocument.SecurityManager.prepareKey(tempKey, 0, tempKey.Length);
                this.pdfDocument.SecurityManager.arc4(author, 0, author.Length, author);

                this.pdfDocument.SecurityManager.prepareKey(tempKey, 0, tempKey.Length);
                this.pdfDocument.SecurityManager.arc4(subject, 0, subject.Length, subject);

                this.pdfDocument.SecurityManager.prepareKey(tempKey, 0, tempKey.Length);
                this.pdfDocument.SecurityManager.arc4(keywords, 0, keywords.Length, keywords);

                this.pdfDocument.SecurityManager.prepareKey(tempKey, 0, tempKey.Length);
                this.pdfDocument.SecurityManager.arc4(creator, 0, creator.Length, creator);

                this.pdfDocument.SecurityManager.prepareKey(tempKey, 0, tempKey.Length);
                this.pdfDocument.SecurityManager.arc4(producer, 0, producer.Length, producer);

                this.pdfDocument.SecurityManager.prepareKey(tempKey, 0, tempKey.Length);
                // creationTime is encrypted once and then reused for both CreationDate and ModDate
                // below.
                this.pdfDocument.SecurityManager.arc4(creationTime, 0, creationTime.Length, creationTime);

                // Entries are appended in the same order as in the plain branch (Title, Author,
                // Keywords, Subject, Creator, Producer, then the two dates), even though the
                // arrays were built in a different order.
                objBuilder.AppendFormat("{0} 0 obj{1}<<{1}", this.objectID, "\n");
                objBuilder.AppendFormat("/Title <{0}>{1}", this.encodeByteArrayAsHex(title), "\n");
                objBuilder.AppendFormat("/Author <{0}>{1}", this.encodeByteArrayAsHex(author), "\n");
                objBuilder.AppendFormat("/Keywords <{0}>{1}", this.encodeByteArrayAsHex(keywords), "\n");
                objBuilder.AppendFormat("/Subject <{0}>{1}", this.encodeByteArrayAsHex(subject), "\n");
                objBuilder.AppendFormat("/Creator <{0}>{1}", this.encodeByteArrayAsHex(creator), "\n");
                objBuilder.AppendFormat("/Producer <{0}>{1}", this.encodeByteArrayAsHex(producer), "\n");
                // Unlike the plain branch, both dates are written as hex strings here because
                // encrypted bytes are not printable text.
                objBuilder.AppendFormat("/CreationDate <{0}>{1}", this.encodeByteArrayAsHex(creationTime), "\n");
                objBuilder.AppendFormat("/ModDate <{0}>{1}", this.encodeByteArrayAsHex(creationTime), "\n");
                objBuilder.Append(">>\nendobj\n");

                // The output path is the same as in the plain branch; only the contents of the
                // dictionary differ.
                this.writeStringToStream(pdfStream, objBuilder.ToString());
            }
        }

        //* Serializes the object and writes it to pdfStream.
        protected internal override void SaveObject(PDFDocument doc, Stream pdfStream)
        {
            // The save-session check stops a second write of this object within the same session;
            // a repeated call returns before anything is written.
            if (this.IsSaved(doc.SaveSessionId)) return;

            // The base call comes after the session check, so a skipped object runs none of the
            // base work and writes nothing.
            base.SaveObject(doc, pdfStream);

            // Same date setup as the other overload: the "F" pattern becomes fourteen digits with
            // no separators.
            DateTimeFormatInfo dtfi = new DateTimeFormatInfo();
            dtfi.FullDateTimePattern = "yyyyMMddHHmmss";
            StringBuilder objBuilder = new StringBuilder(128);

            bool encodeUnicode;
            string standardHeader;

            // The security manager comes from the doc argument, not from the pdfDocument field, so
            // this overload never depends on which document the field refers to.
            if (doc.SecurityManager == null)
            {
                objBuilder.AppendFormat("{0} 0 obj{1}<<{1}", this.objectID, "\n");

                // Each text field follows the same pattern as in the other overload: decide
                // Unicode for each value separately, prefix U+FEFF when needed, then encode the
                // value inside angle brackets.
                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.title);
                standardHeader = encodeUnicode ? ((char)0xfeff).ToString() : "";
                objBuilder.AppendFormat("/Title <{0}>{1}", this.encodeStringUnicode(standardHeader + this.title, encodeUnicode), "\n");

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.author);
                standardHeader = encodeUnicode ? ((char)0xfeff).ToString() : "";
                objBuilder.AppendFormat("/Author <{0}>{1}", this.encodeStringUnicode(standardHeader + this.author, encodeUnicode), "\n");

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.keywords);
                standardHeader = encodeUnicode ? ((char)0xfeff).ToString() : "";
                objBuilder.AppendFormat("/Keywords <{0}>{1}", this.encodeStringUnicode(standardHeader + this.keywords, encodeUnicode), "\n");

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.subject);
                standardHeader = encodeUnicode ? ((char)0xfeff).ToString() : "";
                objBuilder.AppendFormat("/Subject <{0}>{1}", this.encodeStringUnicode(standardHeader + this.subject, encodeUnicode), "\n");

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.creator);
                standardHeader = encodeUnicode ? ((char)0xfeff).ToString() : "";
                objBuilder.AppendFormat("/Creator <{0}>{1}", this.encodeStringUnicode(standardHeader + this.creator, encodeUnicode), "\n");

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.producer);
                standardHeader = encodeUnicode ? ((char)0xfeff).ToString() : "";
                objBuilder.AppendFormat("/Producer <{0}>{1}", this.encodeStringUnicode(standardHeader + this.producer, encodeUnicode), "\n");

                // The dates stay readable literal strings with the zero-hour offset, and both use
                // the same creation time.
                objBuilder.AppendFormat("/CreationDate (D:{0}-00'00'){1}", this.CreationTime.ToString("F", dtfi), "\n");

                objBuilder.AppendFormat("/ModDate (D:{0}-00'00'){1}", this.CreationTime.ToString("F", dtfi), "\n");

                objBuilder.Append(">>\nendobj\n");
            }
            else
            {
                // This branch mirrors the encrypted branch of SaveObject(Stream, ref int) but
                // takes every key operation from doc.SecurityManager.
                Encoding encoding = Encoding.GetEncoding("windows-1252");
                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.title);
                byte[] title = encodeUnicode ? Encoding.Unicode.GetBytes((char)0xfeff + this.title) : encoding.GetBytes(this.title);

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.author);
                byte[] author = encodeUnicode ? Encoding.Unicode.GetBytes((char)0xfeff + this.author) : encoding.GetBytes(this.author);

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.subject);
                byte[] subject = encodeUnicode ? Encoding.Unicode.GetBytes((char)0xfeff + this.subject) : encoding.GetBytes(this.subject);

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.keywords);
                byte[] keywords = encodeUnicode ? Encoding.Unicode.GetBytes((char)0xfeff + this.keywords) : encoding.GetBytes(this.keywords);

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.creator);
                byte[] creator = encodeUnicode ? Encoding.Unicode.GetBytes((char)0xfeff + this.creator) : encoding.GetBytes(this.creator);

                encodeUnicode = PDFStreamHelper.NeedsUnicode(this.producer);
                byte[] producer = encodeUnicode ? Encoding.Unicode.GetBytes((char)0xfeff + this.producer) : encoding.GetBytes(this.producer);

                // As in the other overload, the "D:" prefix and the offset are part of the bytes
                // that get encrypted.
                byte[] creationTime = Encoding.ASCII.GetBytes("D:" + this.CreationTime.ToString("F", dtfi) + "-00'00'");

                // A single key for this object number and generation 0 serves every value in the
                // dictionary.
                byte[] tempKey = doc.SecurityManager.getObjectKey((int)this.getRealObjectID(), 0);

                // Each value gets a freshly prepared key before arc4, and each array is
                // overwritten with its encrypted bytes.
                doc.SecurityManager.prepareKey(tempKey, 0, tempKey.Length);
                doc.SecurityManager.arc4(title, 0, title.Length, title);

                doc.SecurityManager.prepareKey(tempKey, 0, tempKey.Length);
                doc.SecurityManager.arc4(author, 0, author.Length, author);

                doc.SecurityManager.prepareKey(tempKey, 0, tempKey.Length);
                doc.SecurityManager.arc4(subject, 0, subject.Length, subject);

                doc.SecurityManager.prepareKey(tempKey, 0, tempKey.Length);
                doc.SecurityManager.arc4(keywords, 0, keywords.Length, keywords);

                doc.SecurityManager.prepareKey(tempKey, 0, tempKey.Length);
                doc.SecurityManager.arc4(creator, 0, creator.Length, creator);

                doc.SecurityManager.prepareKey(tempKey, 0, tempKey.Length);
                doc.SecurityManager.arc4(producer, 0, producer.Length, producer);

                doc.SecurityManager.prepareKey(tempKey, 0, tempKey.Length);
                doc.SecurityManager.arc4(creationTime, 0, creationTime.Length, creationTime);

                // The output order matches the plain branch even though the arrays were encrypted
                // in a different order.
                objBuilder.AppendFormat("{0} 0 obj{1}<<{1}", this.objectID, "\n");
                objBuilder.AppendFormat("/Title <{0}>{1}", this.encodeByteArrayAsHex(title), "\n");
                objBuilder.AppendFormat("/Author <{0}>{1}", this.encodeByteArrayAsHex(author), "\n");
                objBuilder.AppendFormat("/Keywords <{0}>{1}", this.encodeByteArrayAsHex(keywords), "\n");
                objBuilder.AppendFormat("/Subject <{0}>{1}", this.encodeByteArrayAsHex(subject), "\n");
                objBuilder.AppendFormat("/Creator <{0}>{1}", this.encodeByteArrayAsHex(creator), "\n");
                objBuilder.AppendFormat("/Producer <{0}>{1}", this.encodeByteArrayAsHex(producer), "\n");
                objBuilder.AppendFormat("/CreationDate <{0}>{1}", this.encodeByteArrayAsHex(creationTime), "\n");
                objBuilder.AppendFormat("/ModDate <{0}>{1}", this.encodeByteArrayAsHex(creationTime), "\n");
                objBuilder.Append(">>\nendobj\n");
            }

            // The stream positions taken around the write give the object's byte length. For
            // example, if Position is 1000 before and 1350 after, 350 is reported.
            long startPosition = pdfStream.Position;
            // Both branches reach this single write, so the length is measured the same way
            // whether or not the values were encrypted.
            this.WriteObjectToStream(pdfStream, objBuilder);
            long endPosition = pdfStream.Position;
            // Passes objectID together with the byte count written, not the start offset; the
            // other overload makes no such call.
            doc.AddCrossReferenceEntry(this.objectID, endPosition - startPosition);
        }
    }
}

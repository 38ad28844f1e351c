#region Using Directives
using System.IO;
using System.Text;

#endregion
namespace GARSALIX.Image2PDF
{
	/// <summary>
	/// Specifies whether to hide toolbars, menubars and display title bar.
	/// </summary>
	public class PDFViewerPreferences : PDFBaseObject
	{

		#region Member Variables
		private bool bHideToolbar;
        private bool bHideMenubar;
        private bool bHideWindowUI;
        private bool bFitWindow;
        private bool bCenterWindow;
        private bool bDisplayDocTitle;
        private PageLayout pageLayout;
        private DisplayMode displayMode;
		#endregion


		#region Constructors and Initializations 
		
		/// <summary>
		/// Defaults are all flags false, single-page layout and no display mode.
		/// </summary>
		internal PDFViewerPreferences() 
		{
			bHideToolbar = false;
            bHideMenubar = false;
            bHideWindowUI = false;
			bFitWindow = false; 
			bCenterWindow = false;
			bDisplayDocTitle = false;
			pageLayout = GARSALIX.Image2PDF.PageLayout.SinglePage;
			displayMode = GARSALIX.Image2PDF.DisplayMode.DisplayNone;
		}
		
		#endregion

		/// <summary>
		/// Hide toolbars
		/// </summary>
		public bool HideToolbar 
		{
			get { return this.bHideToolbar; }
			set { this.bHideToolbar = value; }
		}

		/// <summary>
		/// Hide menubars
		/// </summary>
		public bool HideMenubar 
		{
			get { return this.bHideMenubar; }
			set { this.bHideMenubar = value; }
		}
        /// <summary>
        /// Hide WindowUI
        /// </summary>
        public bool HideWindowUI
        {
            get { return this.bHideWindowUI; }
            set { this.bHideWindowUI = value; }
        }


		/// <summary>
		/// Fit PDF document in window
		/// </summary>
		public bool FitWindow 
		{ 
			get { return this.bFitWindow; }
			set { this.bFitWindow = value; } 
		}

		/// <summary>
		/// Center document in the middle of the window
		/// </summary>
		public bool CenterWindow 
		{ 
			get { return this.bCenterWindow; }
			set { this.bCenterWindow = value; } 
		}

		/// <summary>
		/// Display the document name in the title bar
		/// </summary>
		public bool DisplayDocTitle 
		{
			get { return this.bDisplayDocTitle; }
			set { this.bDisplayDocTitle = value; }
		}

        
        /// <summary>
        /// Specifies how to display the document's pages when it is opened.
        /// </summary>
        public PageLayout PageLayout
        {
            get { return pageLayout; }
            set { pageLayout = value; }
        }


        /// <summary>
		/// Specifies how to display the pages and the other user interface elements.
		/// </summary>
        public DisplayMode DisplayMode
        {
			get { return displayMode; }
			set { displayMode = value; }
		}

		#region Overrided Methods

		/// <summary>
		/// Gets the PDF description of this object.
		/// </summary>
		/// <returns>PDF as a string.</returns>
		public override string ToString()
		{
            // Every flag is written explicitly as true or false. PageLayout and DisplayMode are
            // not written here.
            StringBuilder strBuilder = new StringBuilder(128);
            strBuilder.Append("<<");
            if (this.HideToolbar)
                strBuilder.Append("/HideToolbar true\n");
            else
                strBuilder.Append("/HideToolbar false\n");
            if (this.HideMenubar)
                strBuilder.Append("/HideMenubar true\n");
            else
                strBuilder.Append("/HideMenubar false\n");
            if (this.HideWindowUI)
                strBuilder.Append("/HideWindowUI true\n");
            else
                strBuilder.Append("/HideWindowUI false\n");

			if (this.FitWindow)
				strBuilder.Append("/FitWindow true\n");
			else
				strBuilder.Append("/FitWindow false\n");
            
			if (this.CenterWindow)
                strBuilder.Append("/CenterWindow true\n");
			else
                strBuilder.Append("/CenterWindow false\n");
            
			if (this.DisplayDocTitle)
                strBuilder.Append("/DisplayDocTitle true\n");
			else
                strBuilder.Append("/DisplayDocTitle false\n");
            strBuilder.Append(">>\n");            

			return strBuilder.ToString();
		}
		#endregion


        internal protected override void SaveObject(PDFDocument doc, Stream pdfStream)
        {
            StringBuilder objectInfo = new StringBuilder(32);
            // The generation number is always 0.
            objectInfo.AppendFormat("{0} 0 obj\n", objectID);
            objectInfo.Append(this.ToString());
            objectInfo.Append("endobj\n");

            long startIndex, endIndex;

            // The object's byte length is measured from stream positions and handed to the
            // document for the cross-reference table.
            startIndex = pdfStream.Position;
            WriteObjectToStream(pdfStream, objectInfo);
            endIndex = pdfStream.Position;
            doc.AddCrossReferenceEntry(objectID, endIndex - startIndex);
        }

	}
}

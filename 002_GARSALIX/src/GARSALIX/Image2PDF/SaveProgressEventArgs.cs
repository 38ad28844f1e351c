/*
 * Carries one float progress value to event handlers; the constructor sets it once and the
 * Progress property only reads it back.
 */
using System;

namespace GARSALIX.Image2PDF
{
	public class SaveProgressEventArgs : System.EventArgs {
        
		private float m_Progress;
        
		public SaveProgressEventArgs(float progress) {            
			m_Progress = progress;        
		}        

		public float Progress {            
			get {                              
				return m_Progress;            
			}
        
		}
    }
}
